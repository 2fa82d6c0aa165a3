''' <summary>
''' Options dialog that mirrors shared settings in its controls and writes each change back. On
''' load, every control is filled from module-level values. Each change handler then updates the
''' matching shared value and saves it as text under the "SETTINGS" section through MySetting.
''' Changes to recursion or file type also rebuild the main form's list by passing frm.addToList the
''' item currently selected in frm.CB1. Setting Checked in code raises CheckedChanged when the value
''' actually changes, so loading can itself run these handlers and save the same values again.
''' </summary>
Public Class frmopt
    Private Sub frmopt_Load(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles MyBase.Load
        ''Einstellungen siehe Module General'
        ' The box means "update on opening", the inverse of the stored DeferUpdates.
        Me.chkUpdate.Checked = Not DeferUpdates
        Me.chkRec.Checked = blchkrec
        Me.chkover.Checked = blchkover
        Me.RadioButton1.Checked = blIdw
        Me.RadioButton2.Checked = bldwg
        Me.RadioButton3.Checked = blboth
        Me.Label2.Text = LicInfo
        Me.TextBox1.Text = MacInfo
    End Sub

    Private Sub chkRec_CheckedChanged(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles chkRec.CheckedChanged
        MySetting.SetvalueFor("SETTINGS", "Rekursive", chkRec.Checked.ToString)
        ' The shared flag is updated before addToList so that the rebuilt list already uses the
        ' new recursion setting.
        blchkrec = chkRec.Checked
        frm.addToList(frm.CB1.SelectedItem)
    End Sub
    Private Sub chkUpdate_CheckedChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                          Handles chkUpdate.CheckedChanged
        ' Example: ticking the box makes DeferUpdates False, so the text "False" is saved.
        DeferUpdates = Not chkUpdate.Checked
        MySetting.SetvalueFor("SETTINGS", "DeferUpdates", DeferUpdates.ToString)
    End Sub
    Private Sub chkover_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles chkover.CheckedChanged
        blchkover = chkover.Checked
        ' Boolean.ToString stores the flag as "True" or "False".
        MySetting.SetvalueFor("SETTINGS", "Overwrite", blchkover.ToString)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles RadioButton1.CheckedChanged
        ' Clearing the other two buttons fires their handlers as well. Each handler acts only when
        ' its own button becomes checked, so one selection causes one save and one list rebuild.
        If RadioButton1.Checked = True Then
            MySetting.SetvalueFor("SETTINGS", "FileType", "idw")
            RadioButton3.Checked = False
            RadioButton2.Checked = False
            ' This is set before addToList so the list is rebuilt with the chosen type. The value
            ' is one of "idw", "dwg" or "both", the same text that is saved.
            fileType = "idw"
            frm.addToList(frm.CB1.SelectedItem)
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            MySetting.SetvalueFor("SETTINGS", "FileType", "dwg")
            RadioButton3.Checked = False
            RadioButton1.Checked = False
            fileType = "dwg"
            frm.addToList(frm.CB1.SelectedItem)
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            MySetting.SetvalueFor("SETTINGS", "FileType", "both")
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            fileType = "both"
            frm.addToList(frm.CB1.SelectedItem)
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
                                       Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub
End Class
