' Applies numbered, one-time edits to a Web.config file. The AfterUpdate constructor finds every
' concrete IUpdate type in the assembly that declares IUpdate, creates each one, and runs them in
' ascending Version order on the same file. Each update reads the AfterUpdateVersion entry from
' appSettings through VersionHelper. It skips itself when that stored number is already at or
' above its own; otherwise it edits the file and records its number. Order matters because
' recording a higher number makes every lower update skip.
Imports System.IO

<Serializable()> Public Class AfterUpdate
    Inherits MarshalByRefObject


    Public Sub New(ByVal path As String)

        ' The path is concatenated directly, so it must already end with a directory separator.
        Dim filePath = path & "Web.config"

        If Not File.Exists(filePath) Then Exit Sub


        ' So para tirar o readOnly - Assim ele n da update no config
        Try
            Dim fileInfo = New FileInfo(filePath)
            fileInfo.Attributes = FileAttributes.Normal
        Catch
        End Try

        Dim tipo = GetType(IUpdate)
        Dim asm = Reflection.Assembly.GetAssembly(tipo)
        Dim tipos = From candidato In asm.GetTypes() Where tipo.IsAssignableFrom(candidato) AndAlso Not candidato.IsInterface
        Dim lista = New List(Of IUpdate)()

        For Each _tipo In tipos
            ' Each implementing type needs a public parameterless constructor, since
            ' CreateInstance is called without arguments.
            Dim objeto = Activator.CreateInstance(_tipo)
            Dim inter = TryCast(objeto, IUpdate)

            lista.Add(inter)
        Next

        Dim query = lista.Select(Function(x) x.Version)
        ' For example, versions 1, 2, 2 give a count of 3 against 2 distinct values, so the run
        ' stops before any update executes.
        Dim temVersoesRepetidas As Boolean = query.Count <> query.Distinct().Count()

        If (temVersoesRepetidas) Then
            MsgBox("Há classes com o mesmo número de versão")
            Exit Sub
        End If

        Dim listaOrdenado = lista.OrderBy(Function(x) x.Version())

        For Each objeto In listaOrdenado
            objeto.Run(filePath)
        Next

    End Sub

End Class

Module VersionHelper
    Public Sub SaveVersion(ByVal configPath As String, ByVal version As Integer)
        Dim config = XDocument.Load(configPath)

        Dim apps = config.Descendants("appSettings").Descendants()

        Dim app = apps.FirstOrDefault(Function(x) x.@key = "AfterUpdateVersion")

        ' The new key is added after the last element found under appSettings, and Last requires
        ' at least one such element to exist. The re-query below finds the added node because apps
        ' is evaluated lazily.
        If (app Is Nothing) Then
            Dim last = apps.Last()
            Dim _new = <add key="AfterUpdateVersion" value="0"></add>
            last.AddAfterSelf(_new)
            app = apps.FirstOrDefault(Function(x) x.@key = "AfterUpdateVersion")
        End If

        app.@value = version

        config.Save(configPath)
    End Sub

    Public Function GetVersion(ByVal configPath As String) As Integer
        Dim config = XDocument.Load(configPath)

        Dim apps = config.Descendants("appSettings").Descendants()

        Dim app = apps.FirstOrDefault(Function(x) x.@key = "AfterUpdateVersion")

        If (app Is Nothing) Then Return 0

        ' The attribute text is converted to Integer on return. A missing key yields 0, so every
        ' update numbered above 0 runs on a config that lacks the key.
        Return app.@value
    End Function

End Module

Public Interface IUpdate
    Function Version() As Integer
    Sub Run(ByVal path As String)
End Interface

Public Class v01_CreateMaxLength
    Implements IUpdate

    Public Sub Run(path As String) Implements IUpdate.Run
        Dim versaoAtual = VersionHelper.GetVersion(path)

        If (versaoAtual >= Version()) Then Exit Sub

        SaveMaxAllowedContentLength(path)
        VersionHelper.SaveVersion(path, Version())
    End Sub

    Private Sub SaveMaxAllowedContentLength(ByVal path As String)

        Dim config = XDocument.Load(path)
        ' First requires a system.webServer element to exist. If a security element is already
        ' present, it is left untouched, yet Run still records version 1.
        Dim systemWebServer = config.Descendants("system.webServer").First()
        Dim security = systemWebServer.Descendants("security").FirstOrDefault()

        If (security Is Nothing) Then

            ' Cria o security
            Dim _new As XElement = _
                <security>
                    <requestFiltering>
                        <requestLimits maxAllowedContentLength="500000000"/>
                    </requestFiltering>
                </security>

            security = New XElement(_new)
            systemWebServer.Add(security)

        End If

        config.Save(path)
    End Sub

    Public Function Version() As Integer Implements IUpdate.Version
        Return 1
    End Function
End Class

Public Class v02_versaoNewtonJSON
    Implements IUpdate

    Public Sub Run(path As String) Implements IUpdate.Run
        Dim versaoAtual = VersionHelper.GetVersion(path)

        If (versaoAtual >= Version()) Then Exit Sub

        MudaVersao(path)
        VersionHelper.SaveVersion(path, Version())
    End Sub

    Private Sub MudaVersao(path As String)

        ' dependentAssembly is looked up in the namespace of assemblyBinding, which the saved file keeps
        Dim configSource = File.ReadAllText(path)
        Dim config = XDocument.Parse(configSource)

        Dim assemblyIdentity = config.Descendants("{urn:schemas-microsoft-com:asm.v1}dependentAssembly").Descendants().FirstOrDefault(Function(x) x.@name = "Newtonsoft.Json")

        ' Atualiza o valor
        If (assemblyIdentity IsNot Nothing) Then
            ' The attribute axis on ElementsAfterSelf sets newVersion on the first sibling that
            ' follows the assemblyIdentity element naming Newtonsoft.Json.
            assemblyIdentity.ElementsAfterSelf().@newVersion = "7.0.0.0"
        End If

        config.Save(path)
    End Sub

    Public Function Version() As Integer Implements IUpdate.Version
        Return 2
    End Function
End Class
