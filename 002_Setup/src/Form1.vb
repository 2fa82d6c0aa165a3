' Runs a setup form that installs a folder named iPDF into a chosen directory and registers its
' DLL. On load it fills the license box from Eula.txt beside the running executable and proposes a
' default target. Ticking the checkbox enables Button1, which waits until no process named
' inventor is running, copies the iPDF folder (keeping an existing iPDF.pem), then starts RegAsm
' and reg.bat. Status goes to Label1 through Meldung. Button1's caption doubles as state: after
' success it reads "Fertigstellen" and a further click closes the form. A start with command-line
' arguments runs the install by itself once the form is shown.
Imports System.IO
Imports System.Reflection

Public Class Form1

    Private Declare Function ReleaseCapture Lib "user32" () As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Const HTCAPTION As Short = 2
    Const WM_NCLBUTTONDOWN As Short = &HA1
    Const WM_SYSCOMMAND As Short = &H112
    Dim blupdate As Boolean
    ''' <summary>
    ''' Releasing mouse capture and sending WM_NCLBUTTONDOWN with HTCAPTION makes Windows treat the
    ''' press as a caption drag, so dragging Label1 or the picture box moves the window.
    ''' </summary>
    Sub verschiebe(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        ReleaseCapture()
        SendMessage(Me.Handle.ToInt32, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Re-parenting puts these controls inside PictureBox1 as its children, so they are drawn
        ' over the picture.
        Label1.Parent = PictureBox1
        CheckBox1.Parent = PictureBox1
        LinkLabel1.Parent = PictureBox1
        Dim default_install As String = "C:\Program Files\NORVIBEX"
        ' The license file is looked up in the executable's own folder, not the working directory.
        RichTextBox1.Text = ReadFile(GetPathfromString(System.Reflection.Assembly.GetExecutingAssembly().Location, True) & "\Eula.txt")
        TextBox1.Text = default_install


    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Splits on "\" and "/". With Path True, the last segment is dropped ("C:\a\b\Setup.exe" gives
    ''' "C:\a\b"); with False, only the last segment is returned ("Setup.exe").
    ''' </summary>
    Public Function GetPathfromString(ByVal FullName As String, ByVal Path As Boolean) As String
        ' Any failing step is skipped, and the function returns whatever was last assigned to its
        ' name.
        On Error Resume Next
        Dim fileName As String

        Dim arrayPath As String()
        ' Forward slashes are normalised first, so "C:/a/b.exe" splits into "C:", "a", "b.exe".
        arrayPath = Split(FullName.Replace("/", "\"), "\")
        fileName = arrayPath(UBound(arrayPath))
        ' Shrinking the array by one drops the last segment, which leaves only the directory parts
        ' for the Join below.
        ReDim Preserve arrayPath(UBound(arrayPath) - 1)
        If Path = True Then
            GetPathfromString = Join(arrayPath, "\")
        Else
            GetPathfromString = fileName
        End If
    End Function

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Mono has no Program Files folder and its dialog fails on that empty root; there it keeps its default.
        If Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) <> "" Then FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.ProgramFilesX86
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    Public Function ReadFile(Filename As String) As String

        Dim strReturnValue As String = Nothing
        Dim objStreamReader As StreamReader = Nothing

        ' Encoding.Default reads the file in the system's ANSI code page. The whole text is read
        ' and trimmed at both ends.
        objStreamReader = New StreamReader(Filename, System.Text.Encoding.Default)

        strReturnValue = objStreamReader.ReadToEnd.Trim

        Application.DoEvents()

        objStreamReader.Close()

        Return strReturnValue

    End Function

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The link's own caption records whether the license is showing. Button1 stays visible in
        ' both states.
        If LinkLabel1.Text = "Eula lesen" Then
            LinkLabel1.Text = "Eula verbergen"
            RichTextBox1.Visible = True
            CheckBox1.Visible = False
            TextBox1.Visible = False
            Label1.Visible = False
            Button3.Visible = False
        Else
            LinkLabel1.Text = "Eula lesen"
            RichTextBox1.Visible = False
            CheckBox1.Visible = True
            TextBox1.Visible = True
            Label1.Visible = True
            Button3.Visible = True
        End If
    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        verschiebe(sender, e)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' This caption is only set after a successful install, so this click closes the form
        ' instead of reinstalling.
        If Button1.Text = "Fertigstellen" Then
            Me.Close()
            Exit Sub
        End If
        Button1.Enabled = False
        RichTextBox1.Visible = False
        TextBox1.Visible = False
        CheckBox1.Visible = False
        Button3.Visible = False

        ProgressBar1.Maximum = 10
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True

        Try
            ' Indexing the result throws when no inventor process exists. The empty Catch then
            ' skips the wait entirely, or ends the loop once the process is gone.
            Dim prg As Process = Process.GetProcessesByName("inventor")(0)
            Meldung("Um die iPDF zu unstallieren mus Inventor beendet sein")
            Do While Not prg Is Nothing
                prg = Nothing
                prg = Process.GetProcessesByName("inventor")(0)

                Application.DoEvents()
            Loop
        Catch ex As Exception

        End Try

        Try

            Meldung("Installation wird fortgesetzt")
            ProgressBar1.Value = 1
            Dim installpath, source As String
            'install path
            installpath = TextBox1.Text
            ' The target folder is created up front, so the existence test further down succeeds
            ' for any path that could be created.
            If Not (Directory.Exists(installpath)) Then
                System.IO.Directory.CreateDirectory(installpath)
            End If
            source = GetPathfromString(System.Reflection.Assembly.GetExecutingAssembly().Location, True)

            If TextBox1.Text.EndsWith("\") Then
                TextBox1.Text = TextBox1.Text.Substring(0, TextBox1.Text.Length - 1)
            End If
            ProgressBar1.Value = 2
            'Ordner iPDF im install Verzeichniss existiert
            If Directory.Exists(installpath) Then
                ' On an update, iPDF.pem is parked in TMP, the old iPDF folder is deleted and
                ' replaced from the source, and the parked file is copied back. The user's
                ' iPDF.pem therefore survives the replacement.
                If Directory.Exists(installpath & "\iPDF") Then
                    If Not (Directory.Exists(installpath & "\" & "TMP")) Then
                        System.IO.Directory.CreateDirectory(installpath & "\" & "TMP")
                        Application.DoEvents()
                        Threading.Thread.Sleep(1000)
                    End If
                    If File.Exists(installpath & "\iPDF\iPDF.pem") Then
                    File.Copy(installpath & "\iPDF\iPDF.pem", installpath & "\" & "TMP\iPDF.pem", True)
                    End If
                    ProgressBar1.Value = 6
                    Directory.Delete(installpath & "\iPDF", True)
                    Application.DoEvents()
                    Threading.Thread.Sleep(2000)
                    My.Computer.FileSystem.CopyDirectory(source & "\iPDF", installpath & "\iPDF", True)
                    Application.DoEvents()
                    Threading.Thread.Sleep(2000)
                    If File.Exists(installpath & "\" & "TMP\iPDF.pem") Then
                        File.Copy(installpath & "\" & "TMP\iPDF.pem", installpath & "\iPDF\iPDF.pem", True)
                    End If
                Else
                    My.Computer.FileSystem.CopyDirectory(source & "\iPDF", installpath & "\iPDF", True)
                    Application.DoEvents()
                    Threading.Thread.Sleep(2000)
                End If
                Try
                ' The DLL path is quoted to allow spaces. /codebase records its file location in
                ' the registration. Process.Start does not wait for either program, and failures
                ' to start them are swallowed, so the install still reports success.
                Process.Start("C:\Windows\Microsoft.NET\Framework\v4.0.30319\RegAsm.exe", """" & installpath & "\iPDF\iPDF.dll"" /codebase")
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Process.Start(installpath & "\iPDF\reg.bat")
                Catch ex As Exception

                End Try

                ProgressBar1.Value = 7
            End If

            ' The temporary folder is removed after the pem file has been restored.
            If Directory.Exists(installpath & "\TMP") Then
                Directory.Delete(installpath & "\TMP", True)
            End If

            ProgressBar1.Value = 9

            ProgressBar1.Value = 10
            ProgressBar1.Visible = False
            Meldung("Installation erfolgreich")
            Button1.Text = "Fertigstellen"
        Catch ex As Exception
            ' Any exception from copying or deleting lands here. Button1 keeps its install
            ' caption, so the user can try again.
            Meldung("Installation nicht erfolgreich" & vbNewLine & ex.Message)
        End Try
        Button1.Enabled = True
    End Sub
    Public Sub Meldung(ByVal text As String)
        Label1.Text = text
        ' DoEvents repaints the label immediately, since the install runs on the UI thread.
        Application.DoEvents()
    End Sub


    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' With any argument present and the proposed folder existing, the license checkbox is
            ' bypassed and the install starts without user input.
            If My.Application.CommandLineArgs.Count > 0 Then
                If Directory.Exists(TextBox1.Text) Then
                    blupdate = True
                    Button1.Enabled = True
                    Button1.PerformClick()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()

    End Sub
End Class
