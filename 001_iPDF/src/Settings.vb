Option Strict On
Option Explicit On

Imports System.Collections.Specialized
Imports System.IO
Imports System.Runtime.InteropServices

Public Class Settings
    Inherits innerSETTINGS

    ''' <summary>
    ''' Main settings file path; Getvalue and GetvalueFrom put MyBase.Path back to this value after
    ''' each lookup in the redirect file.
    ''' </summary>
    Private tmpPath As String
    ''' <summary>
    ''' Value of the Redirect key read at construction; an empty value turns off the fallback
    ''' lookup.
    ''' </summary>
    Private redirPath As String


    ''' <summary>
    ''' Applies the attributes to the directory and to each direct child, and recurses only into
    ''' children that have subdirectories of their own, so every level of the tree gets them; a
    ''' missing path does nothing.
    ''' </summary>
    Public Sub SetDirectoryAttributes(ByVal p_sDirectoryPath As String, ByVal p_FileAttributes As FileAttributes)
        If Directory.Exists(p_sDirectoryPath) Then
            Dim oDirectory As New DirectoryInfo(p_sDirectoryPath)
            Dim oInsideDirectories() As DirectoryInfo

            oDirectory.Attributes = p_FileAttributes

            oInsideDirectories = oDirectory.GetDirectories()

            For Each oDirectory In oInsideDirectories
                oDirectory.Attributes = p_FileAttributes

                If oDirectory.GetDirectories().Length > 0 Then
                    SetDirectoryAttributes(oDirectory.FullName, p_FileAttributes)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' A missing file, or one whose attributes cannot be read, counts as write-protected (True).
    ''' </summary>
    Public Function IsWriteProtected(ByVal sFile As String) As Boolean
        If Not (File.Exists(sFile)) Then
            Return True
        End If

        Dim Info As New FileInfo(sFile)

        With Info
            Try
                If Not ((.Attributes And FileAttributes.ReadOnly) = 0) Then
                    Return True
                Else
                    Return False
                End If
            Catch
                Return True
            End Try
        End With
    End Function

    ''' <summary>
    ''' Stamps the given creation time, then adds the read-only flag and keeps the other attributes;
    ''' returns False if the file is missing or either step throws.
    ''' </summary>
    Public Function SetReadOnly(ByVal CreateDate As Date, ByVal localpath As String) As Boolean
        If (File.Exists(localpath)) = False Then
            Return False
        End If

        Try
            Dim fi As New FileInfo(localpath)
            fi.CreationTime = CreateDate
            fi.Attributes = (fi.Attributes Or FileAttributes.ReadOnly)

        Catch e As Exception

            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the file ends up writable, including when it already was, and False when
    ''' it is missing or its attributes cannot be changed.
    ''' </summary>
    Public Function RemoveWriteProtection(ByVal sFile As String) As Boolean
        RemoveWriteProtection = True
        If Not (File.Exists(sFile)) Then
            RemoveWriteProtection = False
        Else
            Dim Info As New FileInfo(sFile)
            With Info
                Try
                    If Not ((.Attributes And FileAttributes.ReadOnly) = 0) Then
                        ' Xor only clears the flag here because the test above confirmed it is
                        ' set.
                        .Attributes = .Attributes Xor FileAttributes.ReadOnly
                    End If
                Catch
                    RemoveWriteProtection = False
                End Try
            End With
        End If
    End Function
    ''' <summary>
    ''' The base parameterless constructor has already run by this point, so the default .pem file
    ''' next to the assembly exists even when p replaces it. Redirect is read from whichever path is
    ''' active.
    ''' </summary>
    Public Sub New(Optional ByVal p As String = Nothing)


        If p Is Nothing Then
            tmpPath = MyBase.Path
            redirPath = MyBase.Redirect
        Else
            MyBase.Path = p
            tmpPath = MyBase.Path
            redirPath = MyBase.Redirect
        End If

    End Sub

    ''' <summary>
    ''' Reads the section from the main file and falls back to the redirect file when that is empty
    ''' or the read throws. Keys and Values are left untouched when neither file yields entries.
    ''' </summary>
    Public Sub EnumerateSection(ByVal Sect As String, _
                                ByRef Keys() As String, _
                                ByRef Values() As String)
        Dim SectionC As StringCollection = Nothing
        Try
            SectionC = INIFileInteropVB.INIWrapper.GetINISection(tmpPath, Sect)
            If SectionC.Count = 0 Then
                SectionC = INIFileInteropVB.INIWrapper.GetINISection(redirPath, Sect)
            End If
        Catch
            SectionC = INIFileInteropVB.INIWrapper.GetINISection(redirPath, Sect)
        End Try
        If SectionC.Count > 0 Then
            ReDim Keys(SectionC.Count - 1)
            ReDim Values(SectionC.Count - 1)
            For i As Integer = 0 To SectionC.Count - 1
                ' Each entry is split at its first "=": for "Dir=C:\a=b" the key is "Dir" and the
                ' value is "C:\a=b". An entry with no "=" becomes both key and value.
                Values(i) = SectionC.Item(i).Substring(SectionC.Item(i).IndexOf("=") + 1)
                Keys(i) = SectionC.Item(i).Split("="c)(0)

            Next
        End If
    End Sub


    ''' <summary>
    ''' Path is shared state in the base class, so it must be switched to the redirect file only for
    ''' the second read and restored afterwards. Otherwise later reads and writes would go to the
    ''' redirect file.
    ''' </summary>
    Public Overrides Function Getvalue(ByVal sKey As String) As String
        Dim ret As String = MyBase.Getvalue(sKey)
        Try
            If ret.Length = 0 And redirPath.Length > 0 Then
                MyBase.Path = redirPath
                ret = MyBase.Getvalue(sKey)
            End If
            MyBase.Path = tmpPath

            Return ret

        Catch
            ' On any failure the main path is restored and "0" is returned, which matches the base
            ' class.
            MyBase.Path = tmpPath
            Return ("0")
        End Try
    End Function
    ''' <summary>
    ''' Works like Getvalue, but for any section instead of SETTINGS.
    ''' </summary>
    Public Overrides Function GetvalueFrom(ByVal mySection As String, ByVal sKey As String) As String
        Dim ret As String = MyBase.GetvalueFrom(mySection, sKey)
        Try
            If ret.Length = 0 And redirPath.Length > 0 Then

                MyBase.Path = redirPath
                ret = MyBase.GetvalueFrom(mySection, sKey)
            End If

            MyBase.Path = tmpPath

            Return ret

        Catch
            MyBase.Path = tmpPath
            Return ("0")
        End Try
    End Function

End Class


Public Class innerSETTINGS

    ''' <summary>
    ''' The Path, Key and Section fields hold the target of the next Value access. Every public read
    ''' or write sets them first and only then touches Value, which does the actual file I/O.
    ''' </summary>
    Private m_sPath As String
    Private m_sKey As String
    Private m_sSection As String
    Private m_sDefault As String
    Private m_lLastReturnCode As Long
    Private m_sValue As String

    Private LogPath As String

    Private Declare Function GetPrivateProfileSection Lib "kernel32" _
                      Alias "GetPrivateProfileSectionA" _
                      (ByVal lpAppName As String, _
                       ByVal lpReturnedString As System.Text.StringBuilder, _
                       ByVal nSize As _
     Long, ByVal lpFileName As String) As Long

    ''' <summary>
    ''' When the file is missing, it is created empty and seeded with SampleKey=Samplevalue under
    ''' SETTINGS.
    ''' </summary>
    Public Sub New(ByVal iniPath As String)
        Path = iniPath
        If Not My.Computer.FileSystem.FileExists(Path) Then
            System.IO.File.Create(Path).Close()
            Section = "SETTINGS"
            Key = "SampleKey"
            Value = "Samplevalue"
        End If

    End Sub

    Public Sub New()
        ' Uses the assembly's own path with .dll or .exe swapped for .pem, so "C:\app\x.exe"
        ' becomes "C:\app\x.pem".
        Path = Reflection.Assembly.GetExecutingAssembly.Location.Replace(".dll", ".pem").Replace(".exe", ".pem")
        If Not My.Computer.FileSystem.FileExists(Path) Then
            System.IO.File.Create(Path).Close()
            Section = "SETTINGS"
            Key = "SampleKey"
            Value = "Samplevalue"
        End If

    End Sub


    Public ReadOnly Property LastReturnCode() As Long


        Get
            Return m_lLastReturnCode
        End Get
    End Property

    ''' <summary>
    ''' When ohneBackSlashamSchluss is True, one trailing backslash is removed ("C:\tmp\" becomes
    ''' "C:\tmp"); otherwise one is ensured ("C:\tmp" becomes "C:\tmp\"). s must not be empty,
    ''' because its last character is read.
    ''' </summary>
    Public Function VerifySeparator(ByVal s As String, ByVal ohneBackSlashamSchluss As Boolean) As String


        If ohneBackSlashamSchluss Then
            If s.Substring(s.Length - 1, 1) = "\" Then
                Return s.Substring(0, s.Length - 1)
            Else
                Return s
            End If
        Else
            If s.Substring(s.Length - 1, 1) = "\" Then
                Return s
            Else
                Return (s & "\")
            End If
        End If

    End Function
    ''' <summary>
    ''' Forward slashes are normalised before the split. "C:/a/b.idw" gives "C:\a" when Path is True
    ''' and "b.idw" when it is False; a name with no separator gives an empty directory.
    ''' </summary>
    Public Function GetPathfromString(ByVal FullName As String, ByVal Path As Boolean) As String
        On Error Resume Next
        Dim tmpPath() As String = Split(FullName.Replace("/", "\"), "\")

        Dim Name As String = tmpPath(UBound(tmpPath))

        ' Drops the last element, the file name, so that only the directory parts are joined.
        ReDim Preserve tmpPath(UBound(tmpPath) - 1)
        If Path Then
            Return Join(tmpPath, "\")
        Else
            Return Name
        End If
    End Function

    ''' <summary>
    ''' Appends the timestamp, message and stack trace to an .err file beside the assembly. Any
    ''' failure while logging is swallowed.
    ''' </summary>
    Public Sub ErrLog(ByVal ex As Exception)


        Try

            Dim text As String = String.Empty

            Dim LogPath As String = Reflection.Assembly.GetExecutingAssembly.Location.Replace(".dll", ".err").Replace(".exe", ".err")
            text = DateTime.Now.ToString + vbNewLine + ex.Message + vbNewLine + ex.StackTrace + vbNewLine & vbNewLine
            Dim sw As IO.StreamWriter

            Application.DoEvents()
            sw = New IO.StreamWriter(LogPath, True)
            sw.Write(text)
            Application.DoEvents()
            sw.Close()

        Catch
            ' Keine Verarbeitung, um zu verhindern, dass ein beim Erstellen eines Ereignis-Log-Eintrags aufgetretener Fehler erneut ausgelöst wird
        End Try


    End Sub


    ''' <summary>
    ''' Writes the same kind of log entry, but for a plain text message.
    ''' </summary>
    Public Sub ErrLog(ByVal text As String)

        Try
            Dim sw As System.IO.StreamWriter = Nothing
            Dim LogPath As String = Reflection.Assembly.GetExecutingAssembly.Location.Replace(".dll", ".err").Replace(".exe", ".err")
            text = DateTime.Now.ToString + vbNewLine + text + vbNewLine & vbNewLine

            Application.DoEvents()
            sw = New IO.StreamWriter(LogPath, True)
            sw.Write(text)
            Application.DoEvents()
            sw.Close()

        Catch
            ' Keine Verarbeitung, um zu verhindern, dass ein beim Erstellen eines Ereignis-Log-Eintrags aufgetretener Fehler erneut ausgelöst wird
        End Try

    End Sub

    ''' <summary>
    ''' Reads the Redirect key of SETTINGS from the current Path; Settings keeps the result as its
    ''' fallback file.
    ''' </summary>
    Public Function Redirect() As String

        Try
            Section = "SETTINGS"
            Key = "Redirect"
            Return Value
        Catch
            Return String.Empty
        End Try
    End Function

    Public Property Path() As String
        Get
            Return m_sPath
        End Get
        Set(ByVal Value As String)
            m_sPath = Value
        End Set
    End Property


    Private Property Key() As String
        Get
            Return m_sKey
        End Get
        Set(ByVal Value As String)
            m_sKey = Value
        End Set
    End Property


    Private Property Section() As String
        Get
            Return m_sSection
        End Get
        Set(ByVal Value As String)
            m_sSection = Value
        End Set
    End Property


    ''' <summary>
    ''' Always writes into the SETTINGS section; SetvalueFor is used for other sections.
    ''' </summary>
    Public Overridable Sub Setvalue(ByVal sKey As String, ByVal Val As String)
        Try
            Section = "SETTINGS"
            Key = sKey
            Value = Val

        Catch

        End Try

    End Sub

    Public Overridable Sub SetvalueFor(ByVal mySection As String, ByVal sKey As String, ByVal Val As String)

        Try
            Section = mySection
            Key = sKey
            Value = Val

        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Any exception yields "0" instead of an empty string.
    ''' </summary>
    Public Overridable Function Getvalue(ByVal sKey As String) As String
        Try
            Section = "SETTINGS"
            Key = sKey
            Return Value
        Catch
            Return ("0")
        End Try
    End Function

    Public Overridable Function GetvalueFrom(ByVal mySection As String, ByVal sKey As String) As String
        Try
            Section = mySection
            Key = sKey
            Return Value
        Catch
            Return ("0")
        End Try
    End Function


    Private Property Value() As String
        Get
            Dim iAnswer As Integer
            Dim lSize As Integer
            ' The buffer holds up to 32767 characters, and longer values are cut off by the API.
            Dim sReturnString As _
            New System.Text.StringBuilder(32767)

            lSize = sReturnString.Capacity
            iAnswer = GetPrivateProfileString(m_sSection, _
                      m_sKey, m_sDefault, sReturnString, _
                      lSize, m_sPath)

            If lSize > 0 Then
                ' iAnswer is the number of characters the API copied, so Left trims the result to
                ' the actual value.
                Return Left(sReturnString.ToString, iAnswer)
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Dim iLoc As Integer

            ' Embedded Chr(0) characters are removed before the write, so "a" & Chr(0) & "b" is
            ' stored as "ab".
            iLoc = InStr(Value, Chr(0))
            While iLoc <> 0
                Value = Left(Value, iLoc - 1) & Mid(Value, iLoc + 1)
                iLoc = InStr(Value, Chr(0))
            End While

            ' The API result is kept so that callers can check LastReturnCode after a write.
            m_lLastReturnCode = WritePrivateProfileString( _
                  m_sSection, m_sKey, _
                Value, m_sPath)

            m_sValue = Value

        End Set
    End Property


    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileString", SetLastError:=True)> _
    Private Shared Function WritePrivateProfileString(ByVal lpApplicationName As String, _
                       ByVal lpKeyName As String, _
                       ByVal lpString As String, _
                       ByVal lpFileName As String) As Long
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileString", SetLastError:=True)> _
    Private Shared Function GetPrivateProfileString(ByVal lpAppName As String, _
                       ByVal lpKeyName As String, _
                       ByVal lpDefault As String, _
                       ByVal lpReturnedString As _
                       System.Text.StringBuilder, _
                       ByVal nSize As Integer, _
                       ByVal lpFileName As String) As Integer
    End Function
End Class
