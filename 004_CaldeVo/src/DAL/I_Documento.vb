' Maps the I_Documento table of the "Inventario" data service onto a SubSonic ActiveRecord, where
' each instance holds one row. A row has an integer key, a nullable sub-part reference and name, a
' binary document with its file name, and four audit columns. Every constructor first calls
' SetSQLProps, which builds the column schema once and registers it with the provider. The typed
' properties then read and write values through GetColumnValue and SetColumnValue, keyed by the
' names in the Columns structure, and nullable integer and date columns appear as plain values
' with a fallback plus a companion HasValue flag. The shared Insert and Update methods build a
' record from flat arguments and save it under the caller's identity, while the typed column
' accessors return schema columns by position.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data
Imports System.Xml.Serialization

Namespace DAL

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Documento table.
	''' </summary>
    <Serializable()> _
	Public Class I_Documento
		Inherits ActiveRecord(Of I_Documento)

#Region ".ctors and Default Settings"

		''' <summary>
		''' Creates an unsaved record in a set order: the schema first so column lookups work, then
		''' the default values, then MarkNew so a later Save inserts rather than updates.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. When
		''' useDatabaseDefaults is True it calls ForceDefaults, otherwise the columns start unset,
		''' and either way the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub

		Private Sub InitSetDefaults()
            SetDefaults()
		End Sub

		''' <summary>
		''' Loads the row whose Pk_Documento equals keyID. The schema must exist before LoadByKey
		''' can build its query, which is why SetSQLProps comes first.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by matching one column against a value, for example Columns.NomeDocumento and a
		''' file name. Take the column name from the Columns structure so it matches the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub

		''' <summary>
		''' Shared entry point that every constructor and the Schema property use to make sure the
		''' table schema exists before any column is touched.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region "Schema and Query Accessor"

        'SUBSONIC BUG, BUG, BUG
        'NEED TO RECREATE because of Different Database
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Builds the schema on first access when no constructor has run yet, so
                ' CreateQuery and the typed column accessors also work from shared code.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

		''' <summary>
		''' Builds the column list only once per type, guarded by IsSchemaInitialized. The order of
		''' the Columns.Add calls below fixes the indexes the typed column accessors use, from 0 for
		''' Pk_Documento through 8 for ModifiedBy.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If(Not IsSchemaInitialized)Then
				'Schema declaration
				Dim schema As TableSchema.Table = new TableSchema.Table("I_Documento", TableType.Table, DataService.GetInstance("Inventario"))
				' Starts from an empty column collection for a table in the dbo schema of the
				' "Inventario" data service.
				schema.Columns = new TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPkDocumento As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				' Identity primary key whose value the database assigns because AutoIncrement is
				' set, so Insert leaves it alone while Update must supply it to pick the row.
				colvarPkDocumento.ColumnName = "Pk_Documento"
				colvarPkDocumento.DataType = DbType.Int32
				colvarPkDocumento.MaxLength = 0
				colvarPkDocumento.AutoIncrement = true
				colvarPkDocumento.IsNullable = false
				colvarPkDocumento.IsPrimaryKey = true
				colvarPkDocumento.IsForeignKey = false
				colvarPkDocumento.IsReadOnly = false
				schema.Columns.Add(colvarPkDocumento)
				
				Dim colvarFkSubParteInventario As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				' Nullable integer declared with IsForeignKey false, so the schema records no
				' relation, and the property below reads NULL as 0.
				colvarFkSubParteInventario.ColumnName = "Fk_SubParteInventario"
				colvarFkSubParteInventario.DataType = DbType.Int32
				colvarFkSubParteInventario.MaxLength = 0
				colvarFkSubParteInventario.AutoIncrement = false
				colvarFkSubParteInventario.IsNullable = true
				colvarFkSubParteInventario.IsPrimaryKey = false
				colvarFkSubParteInventario.IsForeignKey = false
				colvarFkSubParteInventario.IsReadOnly = false
				schema.Columns.Add(colvarFkSubParteInventario)
				
				Dim colvarSubParteInventario As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarSubParteInventario.ColumnName = "SubParteInventario"
				colvarSubParteInventario.DataType = DbType.String
				' MaxLength records the column size in the schema: 50 here and 250 on the name and
				' audit text columns.
				colvarSubParteInventario.MaxLength = 50
				colvarSubParteInventario.AutoIncrement = false
				colvarSubParteInventario.IsNullable = true
				colvarSubParteInventario.IsPrimaryKey = false
				colvarSubParteInventario.IsForeignKey = false
				colvarSubParteInventario.IsReadOnly = false
				schema.Columns.Add(colvarSubParteInventario)
				
				Dim colvarDocumento As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarDocumento.ColumnName = "Documento"
				colvarDocumento.DataType = DbType.Binary
				' For the binary document MaxLength is Integer.MaxValue, so the schema puts no
				' practical size bound on the stored bytes.
				colvarDocumento.MaxLength = 2147483647
				colvarDocumento.AutoIncrement = false
				colvarDocumento.IsNullable = true
				colvarDocumento.IsPrimaryKey = false
				colvarDocumento.IsForeignKey = false
				colvarDocumento.IsReadOnly = false
				schema.Columns.Add(colvarDocumento)
				
				Dim colvarNomeDocumento As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarNomeDocumento.ColumnName = "NomeDocumento"
				colvarNomeDocumento.DataType = DbType.String
				colvarNomeDocumento.MaxLength = 250
				colvarNomeDocumento.AutoIncrement = false
				colvarNomeDocumento.IsNullable = true
				colvarNomeDocumento.IsPrimaryKey = false
				colvarNomeDocumento.IsForeignKey = false
				colvarNomeDocumento.IsReadOnly = false
				schema.Columns.Add(colvarNomeDocumento)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schema.Columns.Add(colvarModifiedBy)
				
				' Once BaseSchema is assigned, the Schema property returns this table instead of
				' building it again.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Documento",schema)
			End If
		End Sub
		
		''' <summary>
		''' Returns a SubSonic Query over this table. Because it reads Schema, it can be called
		''' before any instance exists.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region

#Region "Props"
		
		<XmlAttribute("Pk_Documento")> _
		Public Property Pk_Documento() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_Documento)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_Documento, value)
			End Set
		End Property
		

		<XmlAttribute("Fk_SubParteInventario")> _
		Public Property Fk_SubParteInventario() As Integer 
			Get
				' Reads through Nullable(Of Integer) because the column allows NULL, and a NULL
				' comes back as 0. Callers who must tell NULL from a stored 0 use
				' Fk_SubParteInventarioHasValue.
				Dim propValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_SubParteInventario)
				If Not propValue.HasValue Then
					Return 0
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As Integer )
				' The setter always stores an integer, so it cannot bring back NULL; clearing goes
				' through Fk_SubParteInventarioHasValue.
				SetColumnValue(Columns.Fk_SubParteInventario, value)
			End Set
		End Property
		
		''' <summary>
		''' Excluded from XML serialization because it only mirrors whether the
		''' Fk_SubParteInventario column holds a value.
		''' </summary>
		<XmlIgnore()> _
        Public Property Fk_SubParteInventarioHasValue() As Boolean 
            Get 
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_SubParteInventario) IsNot Nothing then 
                   Return True 
                Else 
                   Return False 
                End If
            End Get 
            Set (ByVal value As Boolean ) 
                Dim propValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_SubParteInventario)
                ' Setting False writes Nothing, which is NULL. Setting True writes 0 only if the
                ' column was empty, so an existing 7 stays 7, while an empty column then reads
                ' back as 0.
                If Not value Then
                    SetColumnValue(Columns.Fk_SubParteInventario, Nothing)
                ElseIf value And Not propValue.HasValue Then
                    SetColumnValue(Columns.Fk_SubParteInventario, 0)
                End If
            End Set 
        End Property
        
		<XmlAttribute("SubParteInventario")> _
		Public Property SubParteInventario() As String 
			Get
				Return GetColumnValue(Of String)(Columns.SubParteInventario)
			End Get
			Set(ByVal value As String )
				SetColumnValue(Columns.SubParteInventario, value)
			End Set
		End Property
		

		<XmlAttribute("Documento")> _
        Public Property Documento() As Byte() 
			Get
                ' Returns the whole document as one in-memory byte array. As an XML attribute,
                ' XmlSerializer writes it as base64 text.
                Return GetColumnValue(Of Byte())(Columns.Documento)
			End Get
            Set(ByVal value As Byte())
				SetColumnValue(Columns.Documento, value)
			End Set
		End Property
		

		<XmlAttribute("NomeDocumento")> _
		Public Property NomeDocumento() As String 
			Get
				Return GetColumnValue(Of String)(Columns.NomeDocumento)
			End Get
			Set(ByVal value As String )
				SetColumnValue(Columns.NomeDocumento, value)
			End Set
		End Property
		

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As Date 
			Get
				' A NULL CreatedOn reads as 1 January 1900 instead of failing, so that date stands
				' for no value. CreatedOnHasValue tells the two cases apart.
				Dim propValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
				If Not propValue.HasValue Then
					Return New Date(1900, 1, 1)
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As Date )
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean 
            Get 
                If GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) IsNot Nothing then 
                   Return True 
                Else 
                   Return False 
                End If
            End Get 
            Set (ByVal value As Boolean ) 
                Dim propValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
                ' Same pattern as the foreign key flag: False stores NULL, and True stores 1
                ' January 1900 only when no date is present, leaving an existing date untouched.
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not propValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                End If
            End Set 
        End Property
        
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As Date 
			Get
				' Same fallback as CreatedOn: a NULL ModifiedOn reads as 1 January 1900.
				Dim propValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
				If Not propValue.HasValue Then
					Return New Date(1900, 1, 1)
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As Date )
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean 
            Get 
                If GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) IsNot Nothing then 
                   Return True 
                Else 
                   Return False 
                End If
            End Get 
            Set (ByVal value As Boolean ) 
                Dim propValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
                ' False clears ModifiedOn to NULL, and True fills in 1 January 1900 only when the
                ' column is empty.
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not propValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
                End If
            End Set 
        End Property
        
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String 
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String )
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		

		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String 
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String )
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
#End Region

#Region "ObjectDataSource support"


		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
        Public Shared Sub Insert(ByVal varFk_SubParteInventario as Integer,ByVal varSubParteInventario as String,ByVal varDocumento as Byte(),ByVal varNomeDocumento as String,ByVal varCreatedOn as Date,ByVal varModifiedOn as Date,ByVal varCreatedBy as String,ByVal varModifiedBy as String)
			' Pk_Documento is not set here because the database generates it.
			' Fk_SubParteInventario, CreatedOn and ModifiedOn receive plain values, so this method
			' never stores them as NULL; a key of 0 is saved as 0.
			Dim item as New I_Documento()
			item.Fk_SubParteInventario = varFk_SubParteInventario
			item.SubParteInventario = varSubParteInventario
			item.Documento = varDocumento
			item.NomeDocumento = varNomeDocumento
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy


            ' Save is given a user name from the web request's user when HttpContext.Current
            ' exists, and otherwise from the current thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
        Public Shared Sub Update(ByVal varPk_Documento as Integer,ByVal varFk_SubParteInventario as Integer,ByVal varSubParteInventario as String,ByVal varDocumento as Byte(),ByVal varNomeDocumento as String,ByVal varCreatedOn as Date,ByVal varModifiedOn as Date,ByVal varCreatedBy as String,ByVal varModifiedBy as String)
			' Builds a fresh in-memory record instead of loading the row, so every column,
			' CreatedOn and CreatedBy included, is overwritten with the arguments passed in.
			Dim item as New I_Documento()
			item.Pk_Documento = varPk_Documento
			item.Fk_SubParteInventario = varFk_SubParteInventario
			item.SubParteInventario = varSubParteInventario
			item.Documento = varDocumento
			item.NomeDocumento = varNomeDocumento
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy

				' The constructor marked the record new. Clearing IsNew makes Save treat it as an
				' existing row found by Pk_Documento, so it updates instead of inserting.
				item.IsNew = false

            ' Picks the user name for Save the same way Insert does.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
	
#End Region

#Region "Typed Columns"

		''' <summary>
		''' Returns columns by position, where index 0 is the first column added in GetTableSchema.
		''' Reordering those Add calls would shift every accessor below.
		''' </summary>
		Public Shared ReadOnly Property Pk_DocumentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_SubParteInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property SubParteInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property DocumentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property NomeDocumentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				' Index 8 is the last of the nine columns added in GetTableSchema.
				Return Schema.Columns(8)
			End Get
		End Property

#End Region

#Region "Columns Struct"
		''' <summary>
		''' Column names kept as shared strings, which serve as keys for GetColumnValue and
		''' SetColumnValue. Each must match a ColumnName set in GetTableSchema exactly.
		''' </summary>
		Public Structure Columns
			
			''' <summary>
			''' Visual Basic requires a structure to declare at least one instance member. Every
			''' name below is Shared, so this field exists only to meet that rule.
			''' </summary>
			Dim x As Integer
		
			
			Public Shared Pk_Documento As String = "Pk_Documento"
			
			Public Shared Fk_SubParteInventario As String = "Fk_SubParteInventario"
			
			Public Shared SubParteInventario As String = "SubParteInventario"
			
			Public Shared Documento As String = "Documento"
			
			Public Shared NomeDocumento As String = "NomeDocumento"
			
			Public Shared CreatedOn As String = "CreatedOn"
			
			Public Shared ModifiedOn As String = "ModifiedOn"
			
			Public Shared CreatedBy As String = "CreatedBy"
			
			Public Shared ModifiedBy As String = "ModifiedBy"
			
	End Structure
#End Region
	
End Class


End Namespace
