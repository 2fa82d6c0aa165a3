' Lets the user pick a folder under the active design project's workspace, lists the drawing files
' found there and publishes the checked ones to PDF through PublishPDF. The constructor resolves
' the workspace root into m_FolderPath and m_FolderName. MainForm_Load reads the stored settings
' into shared flags such as blchkrec and fileType and builds the root crumb item. Each crumb
' selection calls addToList, which reads those flags to refill lv1. ButtonX2_Click then walks lv1,
' using each item's Tag as the source path.
Imports INIFileInteropVB
Imports System.IO
Imports DevComponents.DotNetBar
Public Class MainForm
    ''' <summary>
    ''' Holds the workspace root, or "" when it could not be found; m_FolderName is the label that
    ''' MySetting.GetPathfromString derives from it for the root crumb item.
    ''' </summary>
    Private m_FolderPath As String
    Private m_FolderName As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' If reading the workspace path throws, WorkDir stays Nothing, Directory.Exists returns
        ' False and the empty m_FolderPath makes MainForm_Load close the form.
        Dim WorkDir As String = Nothing
        Try
            WorkDir = oApp.DesignProjectManager.ActiveDesignProject.WorkspacePath
        Catch e As Exception
            ' After the message, execution still falls through to the Directory.Exists check with
            ' WorkDir left as Nothing.
            MessageBox.Show("Kein Workspace gefunden defininieren Sie im Inventorproject einen Workspace")
            Me.Close()
        End Try
        If IO.Directory.Exists(WorkDir) Then
            m_FolderPath = WorkDir
            m_FolderName = MySetting.GetPathfromString(m_FolderPath, False)
        Else
            m_FolderPath = ""
            m_FolderName = ""
        End If
    End Sub

    Public Sub SetProgress(ByVal value As Integer)
        Try
            ' Adds to the current value rather than setting it. Any exception from the assignment
            ' is ignored, so the publish loop in ButtonX2_Click keeps running.
            PB1.Value += value
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Each setting is read in its own Try. A missing or unconvertible value falls back to
            ' False or "" without affecting the others, because the result reaches the Boolean by
            ' VB's implicit conversion.
            blchkover = MySetting.GetvalueFrom("SETTINGS", "Overwrite")
        Catch ex As Exception
            blchkover = False
        End Try
        Try
            DeferUpdates = MySetting.GetvalueFrom("SETTINGS", "DeferUpdates")
        Catch ex As Exception
            DeferUpdates = False
        End Try

        Try
            blchkrec = MySetting.GetvalueFrom("SETTINGS", "Rekursive")
        Catch ex As Exception
            blchkrec = False
        End Try
        Try
            TextBoxX1.Text = MySetting.GetvalueFrom("SETTINGS", "PDFPath")

        Catch ex As Exception
            TextBoxX1.Text = ""
        End Try
        Try
            ' If this switches the box to True while TextBoxX1 is still empty,
            ' CheckBoxX2_CheckedChanged opens the folder dialog during Load.
            CheckBoxX2.Checked = MySetting.GetvalueFrom("SETTINGS", "SavePath")

        Catch ex As Exception
            CheckBoxX2.Checked = False
        End Try
        ' All three flags are cleared first, so only the exact lowercase values "idw", "dwg" or
        ' "both" set one. addToList compares fileType itself, so any other value lists no files at
        ' all.
        blIdw = False : bldwg = False : blboth = False
        Try
            fileType = MySetting.GetvalueFrom("SETTINGS", "FileType")

            ' If the stored value is Nothing, .Length throws and the Catch resets fileType to "".
            If fileType.Length > 0 Then
                Select Case fileType
                    Case "idw"
                        blIdw = True
                    Case "dwg"
                        bldwg = True
                    Case "both"
                        blboth = True

                End Select

            End If

        Catch ex As Exception
            fileType = ""
        End Try
        TextBoxX1.ReadOnly = True
        ' This check runs only after the settings are loaded.
        If m_FolderPath = "" Then
            MessageBox.Show("Kein Workspace gefunden defininieren Sie im Inventorproject einen Workspace")
            Me.Close()
            Exit Sub
        End If
        Dim item As Global.DevComponents.DotNetBar.CrumbBarItem
        item = New Global.DevComponents.DotNetBar.CrumbBarItem()
        item.Text = m_FolderName
        item.Image = My.Resources.Resources.folder
        ' Tag carries the full folder path. addToList and CrumbBarSelectedItemChanging read it
        ' back with Tag.ToString.
        item.Tag = m_FolderPath
        Me.CB1.Items.Add(item)
        ' The column is first stretched to the list width and then shrunk or grown to fit its
        ' content.
        lv1.Columns.Item(0).Width = lv1.Width
        lv1.Columns.Item(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)


        PDFAddIn = oApp.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}")
        Dim subitem As DevComponents.DotNetBar.CrumbBarItem
        ' Only the immediate subfolders are added here. Deeper levels are filled one level at a
        ' time when a crumb item is selected.
        Dim subdirs() As String = System.IO.Directory.GetDirectories(m_FolderPath)
        Dim subdir As String
        For Each subdir In subdirs
            subitem = New Global.DevComponents.DotNetBar.CrumbBarItem()
            subitem.Tag = subdir
            subitem.Text = MySetting.GetPathfromString(subdir, False)
            subitem.Image = My.Resources.Resources.folder
            item.SubItems.Add(subitem)
        Next
        Me.CB1.SelectedItem = item
        'Fenster UI aktualisierieren
        If Me.lv1.Columns.Item(0).Width < lv1.Width Then
            ' If fitting the content left the column narrower than the list, it is widened again
            ' so it fills the whole list.
            Me.lv1.Columns.Item(0).Width = lv1.Width
        End If
        Me.TopMost = True

    End Sub
    Private Sub CrumbBarSelectedItemChanging(ByVal sender As System.Object, ByVal e As Global.DevComponents.DotNetBar.CrumbBarSelectionEventArgs) Handles CB1.SelectedItemChanging
        ' The file list is refreshed before the subitems are rebuilt. The subitems are cleared and
        ' reread from disk on every selection, so folders added since the last visit appear.
        addToList(e.NewSelectedItem)
        Dim subdirs() As String

        Dim item As DevComponents.DotNetBar.CrumbBarItem
        item = e.NewSelectedItem
        subdirs = System.IO.Directory.GetDirectories(e.NewSelectedItem.Tag.ToString)
        ' Resets the close button caption, which ButtonX2_Click changes after a finished batch.
        ButtonX1.Text = "Abbrechen"
        Dim subitem As DevComponents.DotNetBar.CrumbBarItem
        Dim subdir As String
        item.SubItems.Clear()
        For Each subdir In subdirs
            subitem = New Global.DevComponents.DotNetBar.CrumbBarItem()
            subitem.Tag = subdir
            subitem.Text = MySetting.GetPathfromString(subdir, False)
            subitem.Image = My.Resources.Resources.folder
            item.SubItems.Add(subitem)
        Next

    End Sub
    Public Sub addToList(ByVal crumbBarItem As DevComponents.DotNetBar.CrumbBarItem)
        Try
            ' An item without a path leaves the current list as it is.
            If crumbBarItem.Tag Is Nothing Then
                Exit Sub
            End If
            lv1.Items.Clear()
            Dim searchtype As IO.SearchOption
            If blchkrec Then
                searchtype = IO.SearchOption.AllDirectories
            Else
                searchtype = IO.SearchOption.TopDirectoryOnly
            End If
            If fileType = "idw" OrElse fileType = "both" Then
                For Each strFile As String In System.IO.Directory.GetFiles(crumbBarItem.Tag.ToString, "*.idw", searchtype)
                    Try
                        ' Any path containing "oldversions" in any letter case is skipped, for
                        ' example C:\ws\OldVersions\a.idw. This also applies to files deep inside
                        ' such a folder when the search is recursive.
                        If strFile.ToLower.Contains("oldversions") Then
                            Continue For
                        End If
                        ' ContainsKey matches on Name, which is set to the full path below, so a
                        ' file is never listed twice. The short name is displayed, while the full
                        ' path is kept in ToolTipText and in Tag for the publish loop. New items
                        ' start checked.
                        If Not lv1.Items.ContainsKey(strFile) Then
                            lv1.Items.Add(MySetting.GetPathfromString(strFile, False))
                            lv1.Items(lv1.Items.Count - 1).ToolTipText = strFile
                            lv1.Items(lv1.Items.Count - 1).Name = strFile
                            lv1.Items(lv1.Items.Count - 1).Tag = strFile
                            lv1.Items(lv1.Items.Count - 1).Checked = True
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
            If fileType = "dwg" OrElse fileType = "both" Then
                ' Each file has its own Try, so a failure on one file skips only that entry.
                For Each strFile As String In System.IO.Directory.GetFiles(crumbBarItem.Tag.ToString, "*.dwg", searchtype)
                    Try
                        If strFile.ToLower.Contains("oldversions") Then
                            Continue For
                        End If
                        If strFile.ToLower.EndsWith(".dwg") Then
                            ' Files ending in .dwg are listed only when
                            ' oApp.FileManager.IsInventorDWG returns True.
                            If oApp.FileManager.IsInventorDWG(strFile) = False Then Continue For

                        End If

                        If Not lv1.Items.ContainsKey(strFile) Then

                            lv1.Items.Add(MySetting.GetPathfromString(strFile, False))
                            lv1.Items(lv1.Items.Count - 1).ToolTipText = strFile
                            lv1.Items(lv1.Items.Count - 1).Name = strFile
                            lv1.Items(lv1.Items.Count - 1).Tag = strFile
                            lv1.Items(lv1.Items.Count - 1).Checked = True
                        End If
                    Catch ex As Exception

                    End Try
                Next

            End If
            'Fenster UI aktualisierieren
            lv1.Width = lv1.Columns.Item(0).Width
            ' The form is sized to the list plus a 40-pixel margin, and the crumb bar is matched
            ' to the list width.
            Me.Width = lv1.Width + 40
            CB1.Width = lv1.Width
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Try
            ' The button stays disabled for the run. Both the normal path and the Catch path
            ' re-enable it and set SilentOperation back to False.
            Me.ButtonX2.Enabled = False
            oApp.SilentOperation = True
            Me.PB1.Visible = True
            ' Maximum equals the item count, and SetProgress(1) runs for every item, checked or
            ' not. With 5 items, Value therefore ends at 5.
            Me.PB1.Maximum = lv1.Items.Count
            Me.PB1.Value = 0
            For Each item As ListViewItem In lv1.Items
                SetProgress(1)
                If item.Checked Then
                    Dim startfile As String = item.Tag.ToString
                    If System.IO.File.Exists(startfile) Then
                        ' A source such as C:\ws\a.idw becomes C:\ws\a.pdf. When CheckBoxX2 is
                        ' checked, the name taken from that path is joined with a backslash to the
                        ' folder in TextBoxX1 instead.
                        Dim destfile As String = System.IO.Path.ChangeExtension(startfile, ".pdf")
                        If CheckBoxX2.Checked Then
                            Dim filename As String = MySetting.GetPathfromString(destfile, False)
                            destfile = TextBoxX1.Text & "\" & filename
                        End If

                        ' A failed publish only marks the item red, and the loop moves on. Sources
                        ' that no longer exist are skipped without any mark.
                        If PublishPDF(startfile, destfile) = False Then
                            item.ForeColor = Color.Red
                        End If
                    End If

                End If

            Next
            Me.ButtonX2.Enabled = True
            ' After a batch, the close button caption changes from "Abbrechen" to "Beenden".
            Me.ButtonX1.Text = "Beenden"
            Label3.Text = "Stapel verarbeitet"
            Label3.Visible = True
            Me.PB1.Visible = False
            oApp.SilentOperation = False
        Catch ex As Exception
            Me.ButtonX2.Enabled = True
            Label3.Text = "Fehler"
            Label3.Visible = True
            Me.PB1.Visible = False
            oApp.SilentOperation = False
        End Try
    End Sub

    ''' <summary>
    ''' The setting is written on every change, including when MainForm_Load sets the box from the
    ''' stored value.
    ''' </summary>
    Private Sub CheckBoxX2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX2.CheckedChanged
        MySetting.SetvalueFor("SETTINGS", "SavePath", CheckBoxX2.Checked.ToString)
        ' The folder box and its browse button are shown only while the option is checked.
        ' Checking it with no folder set opens the dialog at once.
        TextBoxX1.Visible = CheckBoxX2.Checked
        ButtonX3.Visible = CheckBoxX2.Checked
        If TextBoxX1.Visible = True Then
            If TextBoxX1.Text = "" Then
                ButtonX3.PerformClick()
            End If
        End If
    End Sub

    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click
        Dim _folderdialog As New FolderBrowserDialog
        _folderdialog.ShowNewFolderButton = True
        _folderdialog.Description = "Speicherort festlegen"
        Dim result As System.Windows.Forms.DialogResult = _folderdialog.ShowDialog
        ' The path is stored only when the dialog returns OK and the folder exists. ReadOnly is
        ' lifted only for the assignment and then restored.
        If result = System.Windows.Forms.DialogResult.OK Then
            TextBoxX1.ReadOnly = False
            TextBoxX1.Text = _folderdialog.SelectedPath
            If IO.Directory.Exists(TextBoxX1.Text) Then
                MySetting.SetvalueFor("SETTINGS", "PDFPath", TextBoxX1.Text)

            End If
            TextBoxX1.ReadOnly = True
        End If
    End Sub

    Private Sub OptionenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionenToolStripMenuItem.Click
        ' The options dialog opens modally at the cursor and is disposed when it closes. After
        ' that, TopMost is set on frm.
        Dim frmopt As New frmopt()
        Dim pt As Point = Cursor.Position
        frmopt.StartPosition = FormStartPosition.Manual
        frmopt.TopMost = True
        frmopt.Location = pt
        frmopt.ShowDialog()
        frmopt.Dispose()
        frm.TopMost = True
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub
End Class
