' Small replacement for the DevComponents.DotNetBar2 controls that MainForm and frmopt use: thin
' subclasses of the Windows Forms controls. Their designer-only style properties just hold their
' values; CrumbBar does its real work, showing the path to the selected folder and letting the
' user pick a crumb or one of its sub items.

Public Enum eStyleBorderType
    Solid
End Enum

Public Enum eCornerType
    Square
End Enum

Public Enum eCrumbBarStyle
    VisualStudio2008
End Enum

Public Enum eButtonColor
    OrangeWithBackground
End Enum

Public Enum eDotNetBarStyle
    StyleManagerControlled
    Metro
End Enum

''' <summary>The background and border style that the designers set; it only holds the values.</summary>
Public Class ElementStyle
    Public Property [Class] As String
    Public Property BackColor As Color
    Public Property BorderColor As Color
    Public Property BorderColor2 As Color
    Public Property BorderBottom As eStyleBorderType
    Public Property BorderLeft As eStyleBorderType
    Public Property BorderRight As eStyleBorderType
    Public Property BorderTop As eStyleBorderType
    Public Property BorderBottomWidth As Integer
    Public Property BorderLeftWidth As Integer
    Public Property BorderRightWidth As Integer
    Public Property BorderTopWidth As Integer
    Public Property CornerType As eCornerType
End Class

Public Class ButtonX
    Inherits Button
    Public Property ColorTable As eButtonColor
    Public Property Style As eDotNetBarStyle
End Class

Public Class CrumbBarSelectionEventArgs
    Inherits EventArgs
    Public ReadOnly Property NewSelectedItem As CrumbBarItem

    Public Sub New(ByVal item As CrumbBarItem)
        NewSelectedItem = item
    End Sub
End Class

Public Class CrumbBarItemCollection
    Inherits ObjectModel.Collection(Of CrumbBarItem)
    Private ReadOnly m_owner As CrumbBarItem

    Public Sub New(ByVal owner As CrumbBarItem)
        m_owner = owner
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As CrumbBarItem)
        item.Parent = m_owner
        MyBase.InsertItem(index, item)
    End Sub
End Class

Public Class CrumbBarItem
    Public Property Text As String
    Public Property Image As Image
    Public Property Tag As Object
    Public Property Parent As CrumbBarItem
    Public ReadOnly Property SubItems As CrumbBarItemCollection

    Public Sub New()
        SubItems = New CrumbBarItemCollection(Me)
    End Sub
End Class

''' <summary>
''' Shows the path from the root item to SelectedItem as a row of buttons: a crumb's button selects
''' it, the arrow beside it lists the crumb's SubItems. SelectedItemChanging comes before every
''' change, also when code sets SelectedItem.
''' </summary>
Public Class CrumbBar
    Inherits UserControl
    Private ReadOnly m_row As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
    Private m_selected As CrumbBarItem

    Public ReadOnly Property Items As New CrumbBarItemCollection(Nothing)
    Public ReadOnly Property BackgroundStyle As New ElementStyle
    ''' <summary>
    ''' ContainerControlProcessDialogKey, LicenseKey, PathSeparator and Style are only stored here
    ''' and nothing reads them, whereas DotNetBar's CrumbBar acts on these settings.
    ''' </summary>
    Public Property ContainerControlProcessDialogKey As Boolean
    Public Property LicenseKey As String
    Public Property PathSeparator As String
    Public Property Style As eCrumbBarStyle
    Public Event SelectedItemChanging As EventHandler(Of CrumbBarSelectionEventArgs)

    Public Sub New()
        Controls.Add(m_row)
    End Sub

    Public Property SelectedItem As CrumbBarItem
        Get
            Return m_selected
        End Get
        Set(ByVal value As CrumbBarItem)
            RaiseEvent SelectedItemChanging(Me, New CrumbBarSelectionEventArgs(value))
            m_selected = value
            ShowPath()
        End Set
    End Property

    Private Sub ShowPath()
        m_row.Controls.Clear()
        Dim path As New List(Of CrumbBarItem)
        Dim item As CrumbBarItem = m_selected
        While item IsNot Nothing
            path.Insert(0, item)
            item = item.Parent
        End While
        For Each crumb As CrumbBarItem In path
            Dim target As CrumbBarItem = crumb
            Dim crumbButton As New Button With {.Text = crumb.Text, .Image = crumb.Image, .AutoSize = True,
                .TextImageRelation = TextImageRelation.ImageBeforeText, .FlatStyle = FlatStyle.Flat, .Margin = New Padding(0)}
            AddHandler crumbButton.Click, Sub() SelectedItem = target
            m_row.Controls.Add(crumbButton)
            If crumb.SubItems.Count > 0 Then
                Dim menu As New ContextMenuStrip
                For Each subItem As CrumbBarItem In crumb.SubItems
                    Dim choice As CrumbBarItem = subItem
                    AddHandler menu.Items.Add(subItem.Text, subItem.Image).Click, Sub() SelectedItem = choice
                Next
                Dim arrow As New Button With {.Text = ">", .Width = 20, .FlatStyle = FlatStyle.Flat, .Margin = New Padding(0)}
                AddHandler arrow.Click, Sub() menu.Show(arrow, 0, arrow.Height)
                m_row.Controls.Add(arrow)
            End If
        Next
    End Sub
End Class

Namespace Metro
    Public Class MetroForm
        Inherits Form
    End Class
End Namespace

Namespace Controls
    Public Class CheckBoxX
        Inherits CheckBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
    End Class

    Public Class TextBoxX
        Inherits TextBox
        Public ReadOnly Property Border As New ElementStyle
        Public Property DisabledBackColor As Color
        Public Property PreventEnterBeep As Boolean
    End Class

    Public Class ListViewEx
        Inherits ListView
        Public ReadOnly Property Border As New ElementStyle
        Public Property DisabledBackColor As Color
    End Class

    Public Class ProgressBarX
        Inherits ProgressBar
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Shadows Property Style As eDotNetBarStyle
    End Class
End Namespace
