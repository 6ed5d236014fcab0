Public Class AfterUpdateTests

    Private Shared Function NovaPasta() As String
        ' The trailing separator lets the tests append a file name with & alone.
        Dim pasta = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        Return pasta
    End Function

    <Fact>
    Public Sub AppliesBothStepsOnceAndKeepsTheBindingRedirectEffective()
        Dim pasta = NovaPasta()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Web.config"), pasta & "Web.config")

        Dim upd = New AfterUpdate(pasta)

        Dim config = XDocument.Load(pasta & "Web.config")
        Dim asm As XNamespace = "urn:schemas-microsoft-com:asm.v1"
        Dim limits = config...<system.webServer>.<security>.<requestFiltering>.<requestLimits>.Single()
        Assert.Equal("500000000", limits.@maxAllowedContentLength)
        ' Redirects outside the asm.v1 namespace are ignored by the runtime.
        Dim redirect = config.Descendants(asm + "assemblyIdentity").Single(Function(x) x.@name = "Newtonsoft.Json").ElementsAfterSelf(asm + "bindingRedirect").Single()
        Assert.Equal("7.0.0.0", redirect.@newVersion)
        Assert.Equal("2", config...<appSettings>.<add>.Single(Function(x) x.@key = "AfterUpdateVersion").@value)

        ' The text after the first run is the baseline that the second run is compared with.
        Dim depois = File.ReadAllText(pasta & "Web.config")
        upd = New AfterUpdate(pasta)
        Assert.Equal(depois, File.ReadAllText(pasta & "Web.config"))
        Directory.Delete(pasta, True)
    End Sub

    <Fact>
    Public Sub LeavesAFolderWithoutWebConfigAlone()
        Dim pasta = NovaPasta()
        Dim upd = New AfterUpdate(pasta)
        Assert.Empty(Directory.GetFileSystemEntries(pasta))
        Directory.Delete(pasta)
    End Sub

End Class
