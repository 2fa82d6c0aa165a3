' Replacement for the INIFileInteropVB library, with the one member that the add-in calls. The
' INI parsing is handed on to the ini-parser-netstandard package.
Imports System.Collections.Specialized
Imports IniParser

Public Class INIWrapper
    ''' <summary>The "key=value" lines of one section of an INI file; none when the section is missing.</summary>
    Public Shared Function GetINISection(ByVal path As String, ByVal section As String) As StringCollection
        Dim lines As New StringCollection
        Dim data = New FileIniDataParser().ReadFile(path)
        If data.Sections.ContainsSection(section) Then
            For Each key In data.Sections(section)
                lines.Add(key.KeyName & "=" & key.Value)
            Next
        End If
        Return lines
    End Function
End Class
