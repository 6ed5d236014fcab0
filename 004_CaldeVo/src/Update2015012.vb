' Loads classification rows from an embedded tab-separated resource into
' I_ClassificacaoInventario, adding only codes not yet present. ChildRun reads the whole resource
' as text and splits it into lines. It collects the existing Classificacao values into a
' dictionary used as a set. It then parses each non-blank line and runs one INSERT for each code
' not in that set.
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Friend Class Update2015012
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.012"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 3, 29, 17, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' GetCallingAssembly returns the assembly of the method that called ChildRun, so the
        ' resource must be embedded there as "CaldeVo.Class_bens_imoveis.tsv". If it is absent, the
        ' update does nothing.
        Dim asm As Reflection.Assembly = Reflection.Assembly.GetCallingAssembly
        Dim txt As String = ""
        Using stream As IO.Stream = asm.GetManifestResourceStream("CaldeVo.Class_bens_imoveis.tsv")
            If stream Is Nothing Then
                Return
            Else
                Using reader As IO.StreamReader = New IO.StreamReader(stream)
                    txt = reader.ReadToEnd
                End Using
            End If
        End Using
        ' Lines are split on vbNewLine, a carriage return plus line feed, so a resource that uses
        ' only line feeds arrives as a single line.
        Dim lns() As String = Split(txt, vbNewLine)

        If lns.Length = 0 Then Return

        'gets one record for each existing classification
        Dim dc As New Dictionary(Of String, String)
        Dim sql As String = "SELECT Classificacao FROM I_ClassificacaoInventario"
        Dim dt As DataTable = Q([Shared].BdItem.Inventario, sql, EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim classificacaoExistente As String = dr.Try("Classificacao", "")
            If dc.ContainsKey(classificacaoExistente) = False Then
                dc.Add(classificacaoExistente, classificacaoExistente)
            End If
        Next

        ' Each line holds code, description and rate, separated by tabs. The code's dot-separated
        ' parts become Classe, Tipo and Bem, padded on the left with spaces to widths 3, 2 and 2.
        ' Example: '421.01.02', a description and '2,5' give Classe '421', Tipo '01', Bem '02',
        ' Classificacao '4210102' and rate '2.5'.
        For Each ln As String In lns
            If ln.Trim.Length = 0 Then Continue For
            Dim ps() As String = ln.Split(vbTab)
            Dim nms() As String = (If(ps.Length >= 1, ps(0), "")).Split(".")
            Dim Classe As String = If(nms.Length >= 1, nms(0).PadLeft(3).EscapeToSql(), "")
            Dim Tipo As String = If(nms.Length >= 2, nms(1).PadLeft(2).EscapeToSql(), "")
            Dim Bem As String = If(nms.Length >= 3, nms(2).PadLeft(2).EscapeToSql(), "")
            Dim Designacao As String = If(ps.Length >= 2, ps(1).EscapeToSql(), "")
            ' The comma becomes a dot because the rate is written into the SQL text as a numeric
            ' literal. A missing or non-numeric rate becomes 0, and VidaUtil is 20 for every
            ' inserted row.
            Dim TaxaAmortizacao As String = If(ps.Length >= 3, ps(2).Replace(",", ".").Trim, "0")
            Dim Classificacao As String = (Classe & Tipo & Bem).EscapeToSql
            Dim VidaUtil As Integer = 20
            If Not IsNumeric(TaxaAmortizacao) Then TaxaAmortizacao = "0"
            If dc.ContainsKey(Classificacao) = False Then
                sql = "INSERT INTO I_ClassificacaoInventario (Classe,Tipo,Bem,Designacao,TaxaAmortizacao,VidaUtil,Classificacao,CreatedOn,ModifiedOn,CreatedBy,ModifiedBy) "
                sql &= "VALUES ('" & Classe & "','" & Tipo & "','" & Bem & "','" & Designacao & "'," & TaxaAmortizacao & "," & VidaUtil & ",'" & Classificacao & "',GETDATE(),GETDATE(),'Atualização Inovar','Atualização Inovar')"
                X([Shared].BdItem.Inventario, sql, EmptyParam)
            End If
        Next

    End Sub
End Class
