Imports System.IO
Imports iPDF

Public Class SettingsTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own uniquely named temp folder, so repeated or parallel runs
    ''' never share files; Dispose deletes it recursively.
    ''' </summary>
    Private ReadOnly m_root As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "SettingsTests-" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly m_pem As String = Path.Combine(m_root, "iPDF.pem")
    Private ReadOnly m_shared As String = Path.Combine(m_root, "shared.pem")

    Public Sub New()
        ' The main file holds only a Redirect key pointing at the shared file, and the shared file
        ' supplies FileType and Overwrite for the fallback checks.
        File.WriteAllText(m_pem, "[SETTINGS]" & vbCrLf & "Redirect=" & m_shared & vbCrLf)
        File.WriteAllText(m_shared, "[SETTINGS]" & vbCrLf & "FileType=dwg" & vbCrLf & "Overwrite=True" & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_root, True)
    End Sub

    <Fact>
    Public Sub ValuesAreStoredReadBackAndFallBackToTheRedirectFile()
        Dim settings As New Settings(m_pem)

        settings.Setvalue("PDFPath", "/tmp/pdf")
        settings.SetvalueFor("SETTINGS", "FileType", "idw")
        settings.SetvalueFor("OTHER", "Key", "value")

        Assert.Equal("/tmp/pdf", settings.Getvalue("PDFPath"))
        Assert.Equal("idw", settings.GetvalueFrom("SETTINGS", "FileType"))
        Assert.Equal("value", settings.GetvalueFrom("OTHER", "Key"))
        ' Overwrite was never set through m_pem, so "True" can only come from shared.pem via
        ' Redirect, while the locally set FileType of idw shadows the shared dwg.
        Assert.Equal("True", settings.Getvalue("Overwrite"))
        Assert.Equal("True", settings.GetvalueFrom("SETTINGS", "Overwrite"))
        ' A key missing from both files is expected to give an empty string, not Nothing or an
        ' exception.
        Assert.Equal("", settings.GetvalueFrom("SETTINGS", "Missing"))
        ' The shared file still reads dwg, which shows SetvalueFor on m_pem wrote to m_pem and not
        ' through the redirect.
        Assert.Equal("dwg", New Settings(m_shared).Getvalue("FileType"))
    End Sub

    <Fact>
    Public Sub AMissingSettingsFileIsCreatedWithASampleValueAndLeftFree()
        ' Deleting the pem beside the DLL first makes the test prove that it gets created, not
        ' that a leftover is found.
        Dim besideDll As String = GetType(Settings).Assembly.Location.Replace(".dll", ".pem")
        Dim created As String = Path.Combine(m_root, "new.pem")
        File.Delete(besideDll)

        Dim besideDllSettings As New Settings(Nothing), createdSettings As New innerSETTINGS(created)

        ' Both objects are still alive when the files are read, so the reads also check that
        ' construction leaves the files unlocked.
        Assert.Contains("SampleKey=Samplevalue", File.ReadAllText(besideDll))
        Assert.Contains("SampleKey=Samplevalue", File.ReadAllText(created))
    End Sub

    <Fact>
    Public Sub EnumerateSectionListsItsKeysAndValues()
        Dim keys() As String = Nothing
        Dim values() As String = Nothing

        Call New Settings(m_shared).EnumerateSection("SETTINGS", keys, values)

        ' Keys and values come back as parallel arrays in file order.
        Assert.Equal({"FileType", "Overwrite"}, keys)
        Assert.Equal({"dwg", "True"}, values)
    End Sub

    <Fact>
    Public Sub ErrLogAppendsToTheErrFile()
        ' The .err file beside the DLL persists across runs, so the check compares positions:
        ' IndexOf and LastIndexOf still order correctly when older runs left both messages behind.
        Dim errFile As String = GetType(Settings).Assembly.Location.Replace(".dll", ".err")
        Dim settings As New Settings(m_pem)

        settings.ErrLog("first message")
        settings.ErrLog(New IOException("second message"))

        Dim text As String = File.ReadAllText(errFile)
        Assert.True(text.IndexOf("first message") < text.LastIndexOf("second message"))
    End Sub
End Class
