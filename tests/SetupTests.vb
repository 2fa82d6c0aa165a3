Imports System.IO
Imports System.Reflection
Imports Setup

Public Class SetupTests
    Private ReadOnly m_folder As String = Path.Combine(Path.GetTempPath(), "SetupTests-" & Guid.NewGuid().ToString("N"))

    Private Function ShownForm() As Form1
        Dim form As New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub ShownFormHoldsTheEulaFromItsFolder()
        Using form As Form1 = ShownForm()
            Dim eula As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Eula.txt")).Trim()
            Assert.Equal(eula.Replace(vbCrLf, vbLf), form.RichTextBox1.Text.Replace(vbCrLf, vbLf))
        End Using
    End Sub
End Class
