Imports System.IO
Imports System.Reflection
Imports Setup

Public Class SetupTests
    Implements IDisposable
    Private ReadOnly m_folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "SetupTests-" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>
    ''' The form is created once per test, since the test class is instantiated afresh for each
    ''' Fact.
    ''' </summary>
    Private ReadOnly m_form As New Form1

    Public Sub New()
        m_form.Show()
        ' DoEvents pumps pending messages, including the deferred Shown event, before any test
        ' touches the controls.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_form.Dispose()
        Directory.Delete(m_folder, True)
    End Sub

    Private Shared Sub Raise(ByVal target As Control, ByVal handler As String, ByVal e As EventArgs)
        ' Calls a control's protected On* method by reflection to fire the event as the control
        ' itself would. A misspelled handler name makes GetMethod return Nothing and Invoke fail.
        target.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub ShownFormHoldsTheEulaFromItsFolder()
        Dim eula As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Eula.txt")).Trim()
        ' Both sides are normalised to LF, because RichTextBox stores line breaks as LF while the
        ' file may use CRLF.
        Assert.Equal(eula.Replace(vbCrLf, vbLf), m_form.RichTextBox1.Text.Replace(vbCrLf, vbLf))
    End Sub

    <Fact>
    Public Sub EulaLinkShowsTheTextAndHidesTheInstallControlsUntilClickedAgain()
        ' The clicked link is Nothing, so the test relies on the handler not reading e.Link.
        Raise(m_form.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Assert.Equal("Eula verbergen", m_form.LinkLabel1.Text)
        Assert.True(m_form.RichTextBox1.Visible)
        ' The Boolean Or and And operators check all four controls in one assertion.
        Assert.False(m_form.CheckBox1.Visible Or m_form.TextBox1.Visible Or m_form.Label1.Visible Or m_form.Button3.Visible)

        Raise(m_form.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Assert.Equal("Eula lesen", m_form.LinkLabel1.Text)
        Assert.False(m_form.RichTextBox1.Visible)
        Assert.True(m_form.CheckBox1.Visible And m_form.TextBox1.Visible And m_form.Label1.Visible And m_form.Button3.Visible)
    End Sub

    <Fact>
    Public Sub AcceptingTheEulaEnablesInstalling()
        ' Button1 starts disabled and follows CheckBox1 in both directions.
        Assert.False(m_form.Button1.Enabled)
        m_form.CheckBox1.Checked = True
        Assert.True(m_form.Button1.Enabled)
        m_form.CheckBox1.Checked = False
        Assert.False(m_form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub InstallCopiesTheAddInAndFertigstellenCloses()
        m_form.TextBox1.Text = m_folder
        m_form.CheckBox1.Checked = True

        m_form.Button1.PerformClick()

        Assert.True(File.Exists(Path.Combine(m_folder, "iPDF", "iPDF.dll")))
        Assert.Equal("Installation erfolgreich", m_form.Label1.Text)
        ' After a successful install, Button1 acts as Fertigstellen, so a second click hides the
        ' form.
        m_form.Button1.PerformClick()
        Assert.False(m_form.Visible)
    End Sub

    <Fact>
    Public Sub ReinstallKeepsTheSettingsFile()
        ' Simulates an earlier install: the pem must survive byte for byte, other old files must
        ' vanish, and no TMP folder may be left in the target.
        Dim pem As String = Path.Combine(Directory.CreateDirectory(Path.Combine(m_folder, "iPDF")).FullName, "iPDF.pem")
        File.WriteAllText(pem, "[SETTINGS]" & vbCrLf & "FileType=dwg" & vbCrLf)
        File.WriteAllText(Path.Combine(m_folder, "iPDF", "stale.txt"), "from the old install")
        m_form.TextBox1.Text = m_folder
        m_form.CheckBox1.Checked = True

        m_form.Button1.PerformClick()

        Assert.Equal("Installation erfolgreich", m_form.Label1.Text)
        Assert.Equal("[SETTINGS]" & vbCrLf & "FileType=dwg" & vbCrLf, File.ReadAllText(pem))
        Assert.True(File.Exists(Path.Combine(m_folder, "iPDF", "iPDF.dll")))
        Assert.False(File.Exists(Path.Combine(m_folder, "iPDF", "stale.txt")))
        Assert.False(Directory.Exists(Path.Combine(m_folder, "TMP")))
    End Sub

    <Fact>
    Public Sub AFolderThatCannotBeCreatedFailsWithTheReason()
        ' A plain file named "file" makes "file/sub" impossible to create as a directory, forcing
        ' the failure path.
        File.WriteAllText(Path.Combine(m_folder, "file"), "")
        m_form.TextBox1.Text = Path.Combine(m_folder, "file", "sub")
        m_form.CheckBox1.Checked = True

        m_form.Button1.PerformClick()

        Assert.StartsWith("Installation nicht erfolgreich" & vbNewLine, m_form.Label1.Text)
        ' The label must carry a reason after the failure line, not just the heading.
        Assert.True(m_form.Label1.Text.Length > ("Installation nicht erfolgreich" & vbNewLine).Length)
    End Sub

    <Fact>
    Public Sub WithAnArgumentShownInstallsUnattended()
        ' Index 0 is the program path, so this requires the test host to have been started with at
        ' least one extra argument.
        Assert.True(Environment.GetCommandLineArgs().Length > 1)
        m_form.TextBox1.Text = m_folder

        ' Shown is raised again after the target folder is set, so the unattended install uses
        ' m_folder.
        Raise(m_form, "OnShown", EventArgs.Empty)

        Assert.True(File.Exists(Path.Combine(m_folder, "iPDF", "iPDF.dll")))
        Assert.Equal("Fertigstellen", m_form.Button1.Text)
    End Sub

    <Fact>
    Public Sub MouseDownOnTheLabelOrPictureStartsADragWithoutError()
        ' Left button, one click at (5,5) with no wheel delta, and the test passes if neither
        ' handler throws.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        Raise(m_form.Label1, "OnMouseDown", e)
        Raise(m_form.PictureBox1, "OnMouseDown", e)
    End Sub

    <Fact>
    Public Sub AbbrechenClosesTheWindow()
        m_form.Button2.PerformClick()
        Assert.False(m_form.Visible)
    End Sub
End Class
