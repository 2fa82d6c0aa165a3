Imports System.IO
Imports DevComponents.DotNetBar
Imports Inventor
Imports iPDF
Imports iPDF.iPDF

''' <summary>The add-in's window on a workspace of drawings and a settings file made in a temporary folder.</summary>
Public Class MainFormTests
    Implements IDisposable
    ''' <summary>
    ''' A fresh GUID in "N" form (32 hex digits, no hyphens) gives each test instance its own
    ''' folder, so tests never see one another's files.
    ''' </summary>
    Private ReadOnly m_root As String = Path.Combine(Path.GetTempPath(), "MainFormTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_workspace As String = Path.Combine(m_root, "ws")
    Private ReadOnly m_app As New Inventor.Application
    ''' <summary>
    ''' Kept so Dispose can dispose the last window opened, even when a test fails first.
    ''' </summary>
    Private m_form As MainForm

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(m_workspace, "sub1", "oldversions"))
        Directory.CreateDirectory(Path.Combine(m_workspace, "sub2"))
        File.WriteAllText(Path.Combine(m_workspace, "a.idw"), "drawing a")
        File.WriteAllText(Path.Combine(m_workspace, "sub1", "b.idw"), "drawing b")
        File.WriteAllText(Path.Combine(m_workspace, "sub1", "oldversions", "c.idw"), "old drawing c")
        File.WriteAllText(Path.Combine(m_workspace, "d.dwg"), "AC1027 Inventor drawing d")
        File.WriteAllText(Path.Combine(m_workspace, "e.dwg"), "AC1027 other CAD drawing e")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_form IsNot Nothing Then m_form.Dispose()
        Directory.Delete(m_root, True)
    End Sub

    ''' <summary>Loads the add-in on the workspace with these settings and does what its button's click
    ''' does once the licence check passes.</summary>
    Private Function Open(ByVal ParamArray settings() As String) As MainForm
        Dim pem As String = Path.Combine(m_root, "iPDF.pem")
        ' Every setting becomes a key=value line of one [SETTINGS] section; a bare "FileType="
        ' stores an empty value.
        File.WriteAllText(pem, "[SETTINGS]" & vbCrLf & String.Join(vbCrLf, settings) & vbCrLf)
        ' General.MySetting is shared, so each Open replaces whatever an earlier test or call
        ' loaded.
        General.MySetting = New Settings(pem)
        m_app.DesignProjectManager.ActiveDesignProject.WorkspacePath = m_workspace
        Dim addIn As New StandardAddInServer
        addIn.Activate(New ApplicationAddInSite With {.Application = m_app}, True)
        Return OpenWindow()
    End Function

    ''' <summary>What the button's click does once the licence check passes.</summary>
    Private Function OpenWindow() As MainForm
        ' Opening the window skips Activate and the settings file, which lets a test open a second
        ' window in the same session.
        General.frm = New MainForm
        General.frm.Show()
        m_form = General.frm
        Return m_form
    End Function

    Private Shared Function Listed(ByVal form As MainForm) As String
        ' Sorting makes the result independent of the order the form adds items; an empty list
        ' gives "".
        Return String.Join(" ", form.lv1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(t) t))
    End Function

    Private Function Setting(ByVal key As String) As String
        ' Reads the file anew each time, so assertions see what the form saved to disk rather than
        ' what it holds in memory.
        Return New Settings(Path.Combine(m_root, "iPDF.pem")).GetvalueFrom("SETTINGS", key)
    End Function

    <Fact>
    Public Sub OpensOnTheWorkspaceWithItsDrawingsAndSubfoldersOnce()
        Dim form As MainForm = Open("FileType=both", "Rekursive=True")

        ' With Rekursive on, b.idw from sub1 is listed, but c.idw under oldversions is not, and
        ' e.dwg is left out because it lacks the "Inventor" text.
        Assert.Equal("a.idw b.idw d.dwg", Listed(form))
        Assert.All(form.lv1.Items.Cast(Of ListViewItem)(), Sub(i) Assert.True(i.Checked))
        Dim root As CrumbBarItem = form.CB1.SelectedItem
        Assert.Equal("ws", root.Text)
        Assert.Equal({"sub1", "sub2"}, root.SubItems.Select(Function(i) i.Text).OrderBy(Function(t) t))
    End Sub

    <Theory>
    <InlineData("FileType=idw", "a.idw")>
    <InlineData("FileType=dwg", "d.dwg")>
    <InlineData("FileType=", "")>
    Public Sub ListsTheStoredFileType(ByVal fileType As String, ByVal expected As String)
        Assert.Equal(expected, Listed(Open(fileType)))
    End Sub

    <Fact>
    Public Sub ChoosingASubfolderListsItsDrawingsAndOffersItsSubfolders()
        ' Without Rekursive only the root's drawings are listed, so sub1 must be chosen to see
        ' b.idw.
        Dim form As MainForm = Open("FileType=idw")
        Dim sub1 As CrumbBarItem = form.CB1.SelectedItem.SubItems.First(Function(i) i.Text = "sub1")

        form.lv1.Columns(0).Width = 500
        form.CB1.SelectedItem = sub1

        Assert.Equal("b.idw", Listed(form))
        ' Choosing sub1 fills its SubItems, so oldversions is offered as a crumb even though its
        ' drawings are never listed.
        Assert.Equal("oldversions", Assert.Single(sub1.SubItems).Text)
        ' The window widens to the list's widened column.
        Assert.Equal(540, form.Width)
    End Sub

    <Fact>
    Public Sub ExportWritesPdfsBesideTheDrawingsAndMarksFailures()
        File.WriteAllText(Path.Combine(m_workspace, "a.pdf"), "an older PDF")
        File.WriteAllText(Path.Combine(m_workspace, "f.idw"), "")
        Dim deferred As New List(Of Object)
        ' Records the DeferUpdates option for each document actually opened: a.idw, d.dwg and
        ' G.IDW give three entries, while f.idw throws before the event and b.idw is not listed
        ' without Rekursive.
        AddHandler m_app.ApplicationEvents.OnOpenDocument, Sub(doc As _Document, name As String, timing As EventTimingEnum, context As NameValueMap, ByRef code As HandlingCodeEnum) deferred.Add(context("DeferUpdates"))
        Dim form As MainForm = Open("FileType=both", "Overwrite=False", "DeferUpdates=True")
        ' Windows lists an upper-case extension too; Mono's search does not, so it is added as addToList would.
        File.WriteAllText(Path.Combine(m_workspace, "G.IDW"), "drawing g")
        form.lv1.Items.Add(New ListViewItem("G.IDW") With {.Tag = Path.Combine(m_workspace, "G.IDW"), .Checked = True})

        form.ButtonX2.PerformClick()

        Assert.Equal("an older PDF", File.ReadAllText(Path.Combine(m_workspace, "a.pdf")))
        ' With Overwrite off and a.pdf already there, the expected name for a.idw is a_idw_.pdf,
        ' while d.dwg and G.IDW, having no PDF yet, get d.pdf and G.pdf.
        Assert.StartsWith("%PDF-", File.ReadAllText(Path.Combine(m_workspace, "a_idw_.pdf")))
        Assert.Contains("a.idw", File.ReadAllText(Path.Combine(m_workspace, "a_idw_.pdf")))
        Assert.Contains("d.dwg", File.ReadAllText(Path.Combine(m_workspace, "d.pdf")))
        Assert.Contains("G.IDW", File.ReadAllText(Path.Combine(m_workspace, "G.pdf")))
        Assert.False(File.Exists(Path.Combine(m_workspace, "f.pdf")))
        ' A drawing that fails to export is expected to turn red in the list and to leave no PDF
        ' behind.
        Assert.Equal(Drawing.Color.Red, form.lv1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "f.idw").ForeColor)
        Assert.Equal(New Object() {True, True, True}, deferred)
        Assert.Equal("Stapel verarbeitet", form.Label3.Text)
        Assert.Equal("Beenden", form.ButtonX1.Text)
    End Sub

    <Theory>
    <InlineData(True, "a.pdf")>
    <InlineData(False, "a_idw_.pdf")>
    Public Sub AnExistingPdfIsReplacedOnlyWhenOverwriting(ByVal overwrite As Boolean, ByVal written As String)
        Open("FileType=idw")
        Dim target As String = Path.Combine(m_workspace, "a.pdf")
        File.WriteAllText(target, "an older PDF")
        ' Set after Open, so it overrides whatever Open loaded; PublishPDF reads this shared flag.
        General.blchkover = overwrite

        Assert.True(PublishPDF(Path.Combine(m_workspace, "a.idw"), target))

        Assert.Contains("a.idw", File.ReadAllText(Path.Combine(m_workspace, written)))
        ' The old content survives exactly when overwriting is off.
        Assert.Equal(Not overwrite, File.ReadAllText(target) = "an older PDF")
    End Sub

    <Fact>
    Public Sub TheTargetFolderComesBackAndTakesThePdfs()
        Dim target As String = Directory.CreateDirectory(Path.Combine(m_root, "pdf")).FullName
        Dim form As MainForm = Open("FileType=idw", "SavePath=True", "PDFPath=" & target)

        Assert.True(form.CheckBoxX2.Checked)
        Assert.True(form.TextBoxX1.Visible And form.ButtonX3.Visible)
        Assert.Equal(target, form.TextBoxX1.Text)
        form.ButtonX2.PerformClick()
        ' The target folder starts empty, so the PDF keeps the plain name a.pdf there.
        Assert.Contains("a.idw", File.ReadAllText(Path.Combine(target, "a.pdf")))

        form.CheckBoxX2.Checked = False
        Assert.False(form.TextBoxX1.Visible Or form.ButtonX3.Visible)
        ' Unchecking is expected to save SavePath=False to the file at once, not only when the
        ' window closes.
        Assert.Equal("False", Setting("SavePath"))
    End Sub

    <Fact>
    Public Sub OptionsShowTheStoredValuesAndSaveChanges()
        Dim form As MainForm = Open("FileType=idw", "Rekursive=False", "Overwrite=True", "DeferUpdates=True")
        ' Using disposes the options window at End Using; the assertions after it expect the
        ' changes saved and the list refreshed by then.
        Using options As New frmopt
            options.Show()

            Assert.True(options.chkover.Checked)
            ' DeferUpdates=True shows as an unchecked box, and checking the box below stores
            ' False: the box shows the inverse of the stored value.
            Assert.False(options.chkUpdate.Checked)
            Assert.Equal("True", Setting("DeferUpdates"))

            options.chkRec.Checked = True
            options.RadioButton3.Checked = True
            options.chkover.Checked = False
            options.chkUpdate.Checked = True
        End Using

        ' Rekursive now True and FileType both, so all three drawings are listed.
        Assert.Equal("a.idw b.idw d.dwg", Listed(form))
        Assert.Equal({"True", "both", "False", "False"}, {"Rekursive", "FileType", "Overwrite", "DeferUpdates"}.Select(AddressOf Setting))
    End Sub

    <Fact>
    Public Sub AFileTypeChosenInOneWindowStaysInTheNextOfTheSameSession()
        Dim form As MainForm = Open("FileType=both")
        Using options As New frmopt
            options.Show()
            ' RadioButton1 is expected to store "idw".
            options.RadioButton1.Checked = True
        End Using
        form.Close()

        ' The host keeps the add-in loaded, so its next click opens a new window in this process.
        form = OpenWindow()
        Using options As New frmopt
            ' Shown and disposed without changes, which must not reset the file type chosen
            ' before.
            options.Show()
        End Using

        Assert.Equal("idw", Setting("FileType"))
        Assert.Equal("a.idw", Listed(form))
    End Sub

    <Fact>
    Public Sub BeendenAndAbbrechenCloseTheWindow()
        Dim form As MainForm = Open("FileType=idw")
        ' The menu item and ButtonX1 are each expected to close their window; a second Open gives
        ' the button a window of its own.
        form.BeendenToolStripMenuItem.PerformClick()
        Assert.False(form.Visible)

        form = Open("FileType=idw")
        form.ButtonX1.PerformClick()
        Assert.False(form.Visible)
    End Sub
End Class
