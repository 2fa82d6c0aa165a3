Imports Inventor
Imports System.Reflection

''' <summary>
''' Holds the add-in's shared global state, file helpers, and a licence check that starts a trial
''' period, then accepts a MAC-bound licence file or prompts for a licence code.
''' </summary>
Module General
    ' =========================================================================
    '   global variables
    ' =========================================================================
    ' The Inventor application object.
    Public oApp As Inventor.Application
    'Wenn True dann werden die Updates verzögert
    Public DeferUpdates As Boolean
    Public PDFAddIn As Inventor.TranslatorAddIn
    Public blchkUpdate As Boolean
    Public frm As MainForm
    Public fileType As String = Nothing
    Public MySetting As Settings = New Settings(Nothing)
    Public blchkrec As Boolean
    Public LicInfo As String = Nothing
    ''' <summary>
    ''' Set by CheckLizenz to the space-joined list from GetMacAdress, so it begins with a space for
    ''' the leading empty entry.
    ''' </summary>
    Public MacInfo As String = Nothing
    ''' <summary>
    ''' Shared by CheckLizenz to decrypt the .dat and .lic contents and the entered licence code,
    ''' and to encrypt the trial end date.
    ''' </summary>
    Private TDes As TripleDES = New TripleDES()
    Public blIdw As Boolean
    Public bldwg As Boolean
    Public blboth As Boolean
    Public blchkover As Boolean

    ''' <summary>
    ''' Returns the trimmed file text, or Nothing if opening or reading throws, so callers must
    ''' handle Nothing as well as empty text.
    ''' </summary>
    Public Function ReadFile(ByVal filename As String) As String
        Dim s As String = Nothing
        Try
            Dim objReader As System.IO.StreamReader
            objReader = Nothing
            objReader = New System.IO.StreamReader(filename, True)
            s = objReader.ReadToEnd.Trim
            objReader.Close()
        Catch ex As Exception

        End Try
        Return s
    End Function

    ''' <summary>
    ''' Deleting first makes the append-mode writer overwrite rather than extend an existing file;
    ''' File.Delete does not throw when the file is absent.
    ''' </summary>
    Public Function CreateFile(ByVal text As String, ByVal filename As String) As Boolean
        Try
            Dim conf As System.IO.StreamWriter = Nothing
            System.IO.File.Delete(filename)
            conf = New System.IO.StreamWriter(filename, True)
            conf.Write(text)
            conf.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Each MAC is prefixed with "_", so the split array always starts with an empty element. For
    ''' example, one adapter with "00:1A:2B:3C:4D:5E" and one without a MAC gives {"",
    ''' "001A2B3C4D5E"}.
    ''' </summary>
    Public Function GetMacAdress() As String()
        Dim Result As String = Nothing
        Try
            Dim oMC As System.Management.ManagementClass = Nothing
            Dim oMO As System.Management.ManagementObject = Nothing
            oMC = New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")

            Dim oMOCollection As System.Management.ManagementObjectCollection = oMC.GetInstances

            For Each oMO In oMOCollection
                Try
                    ' Adapters without a MacAddress throw on ToString and are skipped by this
                    ' inner Catch.
                    Result = Result & "_" & oMO.Item("MacAddress").ToString.Replace(":", "").ToUpper
                Catch ex As Exception
                End Try
            Next
            ' If no adapter had a MAC, Result is still Nothing, Split throws, and the function
            ' returns Nothing.
            Return Result.Split("_"c)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public Function CheckLizenz(ByVal Softwareversion As String, Optional ByVal anzahlTage As Integer = 30) As Boolean
        If oApp.SoftwareVersion.DisplayVersion <> Softwareversion Then
            MessageBox.Show("Falsche Softwareversion")
            Return False
        End If
        Try

            Dim LicContent As String = Nothing
            Dim SecureString As String = Nothing

            Dim verifiedString As String = Nothing
            Dim arrMacaddress() As String = Nothing
            ' This local hides the module-level LicInfo, so the LicInfo assignments below set only
            ' this local.
            Dim LicInfo As String
            Try
                arrMacaddress = GetMacAdress()
                MacInfo = Join(arrMacaddress, " ")
            Catch ex As Exception
                Return False
            End Try

            ' Holds today's date at midnight and is used for the trial arithmetic and the expiry
            ' comparisons below.
            Dim dtAktuell As Date = Date.Today.ToShortDateString

            ' Looks for the .lic and .dat files beside the running assembly, under the same base
            ' name.
            Dim licFile As String = Assembly.GetExecutingAssembly.Location.Replace(".dll", ".lic").Replace(".exe", ".lic")
            Dim datFile As String = Assembly.GetExecutingAssembly.Location.Replace(".dll", ".dat").Replace(".exe", ".dat")

            Dim Appname As String = Assembly.GetExecutingAssembly.GetName.Name
            Dim startDate As Date
            Try
                ' A missing .dat file ends the check with False before any licence file is
                ' consulted.
                If System.IO.File.Exists(datFile) Then
                    Try
                        Dim s As String = Nothing
                        Try
                            ' A decryption failure leaves s as Nothing, so the code takes the
                            ' CDate branch, whose exception makes the function return False.
                            s = TDes.Decrypt(ReadFile(datFile))
                        Catch ex As Exception

                        End Try
                        ' start date
                        If s = "FIRST" Then
                            Try
                                ' The "FIRST" marker is replaced by the encrypted trial end date,
                                ' so later runs take the CDate branch. For example, today 10 March
                                ' with 30 days stores 9 April. The date is written in short-date
                                ' form and read back by CDate, both using the current culture.
                                CreateFile(TDes.Encrypt(dtAktuell.AddDays(anzahlTage).ToString("d")), datFile)
                                startDate = dtAktuell.AddDays(anzahlTage)
                                Return True
                            Catch ex As Exception
                                Return False
                            End Try

                        Else
                            ' Despite its name, startDate holds the trial end date read from the
                            ' .dat file.
                            startDate = CDate(s)
                        End If
                    Catch ex As Exception
                        Return False
                    End Try
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
            If System.IO.File.Exists(licFile) Then
                Try
                    SecureString = ReadFile(licFile)
                    LicContent = TDes.Decrypt(SecureString)
                Catch ex As Exception
                End Try
                MessageBox.Show(MacInfo & vbNewLine & LicContent)

                Try
                    For Each verifiedString In arrMacaddress
                        ' The Length check skips the leading empty MAC entry. If decryption
                        ' failed, LicContent is Nothing, Contains throws, and control falls
                        ' through to the trial-date check.
                        If verifiedString.Length > 0 AndAlso LicContent.Contains(verifiedString) AndAlso LicContent.Contains(Appname) Then
                            Return True
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            ' The trial counts as expired only once the stored end date is strictly before today.
            If startDate < dtAktuell Then
                Try
                    SecureString = InputBox("Die Testphase von " & anzahlTage & " Tagen ist abgelaufen, geben Sie bitte den Lizenzcode ein", "Lizenzcode")
                    LicContent = TDes.Decrypt(SecureString)
                Catch ex As Exception
                    MessageBox.Show("Lizenzcode ist nicht korrekt")
                    LicInfo = "Testphase: abgelaufen"
                    Return False
                End Try

                Dim macFound As Boolean = False
                For Each mac As String In arrMacaddress
                    If mac.Length > 0 AndAlso LicContent.Contains(mac) Then macFound = True
                Next
                If macFound AndAlso LicContent.Contains(Appname) Then
                    ' A code that contains one of this machine's MACs and the assembly name is
                    ' saved as the .lic file, so later calls succeed at the licence-file step.
                    CreateFile(SecureString, licFile)
                    LicInfo = SecureString
                    Return True
                Else
                    MessageBox.Show("Lizenzcode ist nicht korrekt")
                    LicInfo = "Testphase: abgelaufen"
                    ' Index 1 is the first real MAC, because element 0 is always the empty entry.
                    Dim MacAdresse As String = GetMacAdress()(1)
                    My.Computer.Clipboard.SetText(MacAdresse)
                    MessageBox.Show("Die NetzwerkID(MacAdresse):" & vbNewLine & MacAdresse & vbNewLine & "befindet sich jetzt in Ihrem Zwischenspeicher")
                    Return False
                End If
            Else
                ' For example, end date 9 April and today 1 April gives "noch 8 Tage".
                LicInfo = "Testphase: noch " & startDate.Subtract(dtAktuell).Days.ToString & " Tage"
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
