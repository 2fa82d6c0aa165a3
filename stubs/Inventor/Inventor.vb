' Stand-in for the CAD host's API (its interop assembly, namespace Inventor). It is not the host:
' it holds only the members that the add-in calls, so that the add-in builds and runs without it.
' Ribbons, tabs, panels, controls and button definitions are kept as plain data; documents are
' drawing files on disk, and the PDF translator writes a small one-page PDF that names the drawing.
Imports System.IO
Imports System.Text

Public Interface ApplicationAddInServer
    Sub Activate(ByVal AddInSiteObject As ApplicationAddInSite, ByVal FirstTime As Boolean)
    Sub Deactivate()
    Sub ExecuteCommand(ByVal CommandID As Integer)
    ReadOnly Property Automation() As Object
End Interface

Public Class ApplicationAddInSite
    Public Property Application As Application
End Class

Public Class Application
    Public ReadOnly Property SoftwareVersion As New SoftwareVersion
    Public ReadOnly Property DesignProjectManager As New DesignProjectManager
    Public ReadOnly Property TransientObjects As New TransientObjects
    Public ReadOnly Property Documents As Documents
    Public ReadOnly Property FileManager As New FileManager
    Public ReadOnly Property ApplicationAddIns As New ApplicationAddIns
    Public ReadOnly Property UserInterfaceManager As New UserInterfaceManager
    Public ReadOnly Property CommandManager As New CommandManager
    Public ReadOnly Property ApplicationEvents As New ApplicationEvents
    ''' <summary>
    ''' SilentOperation is only stored here; Inventor suppresses its dialogs while it is True.
    ''' </summary>
    Public Property SilentOperation As Boolean

    Public Sub New()
        Documents = New Documents(ApplicationEvents)
    End Sub
End Class

Public Class SoftwareVersion
    ''' <summary>
    ''' Fixed at "2016" here, whereas Inventor reports the version that is actually running.
    ''' </summary>
    Public ReadOnly Property DisplayVersion As String = "2016"
End Class

Public Class DesignProjectManager
    Public ReadOnly Property ActiveDesignProject As New DesignProject
End Class

Public Class DesignProject
    Public Property WorkspacePath As String
End Class

Public Enum EventTimingEnum
    kAfter
End Enum

Public Enum HandlingCodeEnum
    kEventNotHandled
End Enum

Public Enum IOMechanismEnum
    kFileBrowseIOMechanism
End Enum

Public Enum PrintRangeEnum
    kPrintAllSheets = 14082
End Enum

Public Enum CommandTypesEnum
    kQueryOnlyCmdType
End Enum

Public Class NameValueMap
    Private ReadOnly m_values As New Dictionary(Of String, Object)

    Public Sub Add(ByVal Name As String, ByVal Value As Object)
        m_values.Add(Name, Value)
    End Sub

    Default Public Property Value(ByVal Name As String) As Object
        Get
            Return m_values(Name)
        End Get
        Set(ByVal v As Object)
            m_values(Name) = v
        End Set
    End Property
End Class

Public Class TranslationContext
    Public Property Type As IOMechanismEnum
End Class

Public Class DataMedium
    Public Property FileName As String
End Class

Public Class TransientObjects
    Public Function CreateNameValueMap() As NameValueMap
        Return New NameValueMap
    End Function

    Public Function CreateTranslationContext() As TranslationContext
        Return New TranslationContext
    End Function

    Public Function CreateDataMedium() As DataMedium
        Return New DataMedium
    End Function
End Class

Public Class _Document
    Public Property FullFileName As String

    ''' <summary>A document here is only its file, so closing it has nothing to release.</summary>
    Public Sub Close(Optional ByVal SkipSave As Boolean = False)
    End Sub
End Class

Public Class DrawingDocument
    Inherits _Document
End Class

Public Class Documents
    Private ReadOnly m_events As ApplicationEvents

    Friend Sub New(ByVal events As ApplicationEvents)
        m_events = events
    End Sub

    ''' <summary>Opens an existing, non-empty drawing file; anything else throws.</summary>
    Public Function OpenWithOptions(ByVal FullDocumentName As String, ByVal Options As NameValueMap, Optional ByVal OpenVisible As Boolean = True) As _Document
        ' OpenVisible is ignored here; Inventor opens the document without a window when it is
        ' False.
        If Not File.Exists(FullDocumentName) OrElse New FileInfo(FullDocumentName).Length = 0 Then
            Throw New IOException("Cannot open " & FullDocumentName)
        End If
        Dim doc As New DrawingDocument With {.FullFileName = FullDocumentName}
        ' Only the kAfter call is raised, and the HandlingCode a handler sets is dropped; Inventor
        ' also fires OnOpenDocument with kBefore.
        m_events.RaiseOpenDocument(doc, Options)
        Return doc
    End Function
End Class

Public Class FileManager
    ''' <summary>A .dwg counts as the host's own when its bytes hold the text "Inventor".</summary>
    Public Function IsInventorDWG(ByVal FullFileName As String) As Boolean
        Return Encoding.ASCII.GetString(File.ReadAllBytes(FullFileName)).Contains("Inventor")
    End Function
End Class

Public Class ApplicationAddIn
    Public Property ClientId As String
End Class

Public Class ApplicationAddIns
    Public Const PdfTranslatorId As String = "{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}"

    Public Function ItemById(ByVal ClientId As String) As ApplicationAddIn
        ' Only the PDF translator's id is known here and any other id throws; Inventor returns any
        ' installed add-in by its id.
        If ClientId.ToUpper() <> PdfTranslatorId Then Throw New ArgumentException("No add-in " & ClientId)
        Return New TranslatorAddIn With {.ClientId = PdfTranslatorId}
    End Function
End Class

Public Class TranslatorAddIn
    Inherits ApplicationAddIn

    Public Function HasSaveCopyAsOptions(ByVal SourceObject As Object, ByVal Context As TranslationContext, ByVal Options As NameValueMap) As Boolean
        Options.Value("All_Color_AS_Black") = 1
        Options.Value("Sheet_Range") = PrintRangeEnum.kPrintAllSheets
        Return True
    End Function

    ''' <summary>Writes a one-page PDF at TargetData.FileName whose text names the source drawing.</summary>
    Public Sub SaveCopyAs(ByVal SourceObject As Object, ByVal Context As TranslationContext, ByVal Options As NameValueMap, ByVal TargetData As DataMedium)
        ' Options and Context are ignored here; Inventor's PDF translator applies its options,
        ' such as the sheet range.
        Dim text As String = CType(SourceObject, _Document).FullFileName.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)")
        Dim content As String = "BT /F1 10 Tf 40 800 Td (" & text & ") Tj ET"
        Dim objects() As String = {
            "<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 4 0 R >> >> /Contents 5 0 R >>",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>",
            "<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream"}
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objects.Length - 1
            offsets.Add(pdf.Length)
            pdf.Append(i + 1 & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = pdf.Length
        pdf.Append("xref" & vbLf & "0 " & objects.Length + 1 & vbLf & "0000000000 65535 f " & vbLf)
        For Each offset As Integer In offsets
            pdf.Append(offset.ToString("D10") & " 00000 n " & vbLf)
        Next
        pdf.Append("trailer" & vbLf & "<< /Size " & objects.Length + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        ' Latin-1 keeps one byte a character, so the offsets above stay byte offsets.
        File.WriteAllText(TargetData.FileName, pdf.ToString(), Encoding.GetEncoding(28591))
    End Sub
End Class

Public Class ApplicationEvents
    Public Delegate Sub ApplicationEventsSink_OnOpenDocumentEventHandler(ByVal DocumentObject As _Document, ByVal FullDocumentName As String, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
    Public Event OnOpenDocument As ApplicationEventsSink_OnOpenDocumentEventHandler

    Friend Sub RaiseOpenDocument(ByVal doc As _Document, ByVal context As NameValueMap)
        RaiseEvent OnOpenDocument(doc, doc.FullFileName, EventTimingEnum.kAfter, context, HandlingCodeEnum.kEventNotHandled)
    End Sub
End Class

Public Class UserInterfaceEvents
    Public Event OnResetRibbonInterface(ByVal Context As NameValueMap)

    Friend Sub RaiseResetRibbonInterface()
        RaiseEvent OnResetRibbonInterface(New NameValueMap)
    End Sub
End Class

Public Class UserInterfaceManager
    Public ReadOnly Property Ribbons As New Ribbons
    Public ReadOnly Property UserInterfaceEvents As New UserInterfaceEvents

    ''' <summary>The host's "reset ribbon" action: every tab is removed, then the add-ins are told.</summary>
    Public Sub ResetRibbonInterface()
        For Each oRibbon As Ribbon In Ribbons
            oRibbon.RibbonTabs.Clear()
        Next
        UserInterfaceEvents.RaiseResetRibbonInterface()
    End Sub
End Class

Public Class Ribbons
    Inherits List(Of Ribbon)

    Friend Sub New()
        ' Only these four ribbons exist here; Inventor has more, such as the one for
        ' presentations.
        For Each name As String In {"Assembly", "Part", "Drawing", "ZeroDoc"}
            MyBase.Add(New Ribbon With {.InternalName = name})
        Next
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal InternalName As String) As Ribbon
        Get
            Return Find(Function(r) r.InternalName = InternalName)
        End Get
    End Property
End Class

Public Class Ribbon
    Public Property InternalName As String
    Public ReadOnly Property RibbonTabs As New RibbonTabs
End Class

Public Class RibbonTabs
    Inherits List(Of RibbonTab)

    ''' <summary>Throws when no tab has this internal name.</summary>
    Default Public Overloads ReadOnly Property Item(ByVal InternalName As String) As RibbonTab
        Get
            Dim tab As RibbonTab = Find(Function(t) t.InternalName = InternalName)
            If tab Is Nothing Then Throw New ArgumentException("No tab " & InternalName)
            Return tab
        End Get
    End Property

    Public Overloads Function Add(ByVal DisplayName As String, ByVal InternalName As String, ByVal ClientId As String) As RibbonTab
        Dim tab As New RibbonTab With {.DisplayName = DisplayName, .InternalName = InternalName, .ClientId = ClientId}
        MyBase.Add(tab)
        Return tab
    End Function
End Class

Public Class RibbonTab
    Public Property DisplayName As String
    Public Property InternalName As String
    Public Property ClientId As String
    Public ReadOnly Property RibbonPanels As New RibbonPanels
End Class

Public Class RibbonPanels
    Inherits List(Of RibbonPanel)

    Public Overloads Function Add(ByVal DisplayName As String, ByVal InternalName As String, ByVal ClientId As String) As RibbonPanel
        Dim panel As New RibbonPanel With {.DisplayName = DisplayName, .InternalName = InternalName, .ClientId = ClientId}
        MyBase.Add(panel)
        Return panel
    End Function
End Class

Public Class RibbonPanel
    Public Property DisplayName As String
    Public Property InternalName As String
    Public Property ClientId As String
    Public ReadOnly Property CommandControls As New CommandControls
End Class

''' <summary>A control on a panel; a separator has no ControlDefinition.</summary>
Public Class CommandControl
    Public Property ControlDefinition As ButtonDefinition
    Public Property UseLargeIcon As Boolean
    Public Property ShowText As Boolean
End Class

Public Class CommandControls
    Inherits List(Of CommandControl)

    ''' <summary>
    ''' TargetControlInternalName and InsertBeforeTargetControl are ignored here and the control is
    ''' always appended; Inventor places it beside the named target control.
    ''' </summary>
    Public Function AddButton(ByVal ButtonDefinition As ButtonDefinition, Optional ByVal UseLargeIcon As Boolean = False, Optional ByVal ShowText As Boolean = True, Optional ByVal TargetControlInternalName As String = "", Optional ByVal InsertBeforeTargetControl As Boolean = False) As CommandControl
        Dim control As New CommandControl With {.ControlDefinition = ButtonDefinition, .UseLargeIcon = UseLargeIcon, .ShowText = ShowText}
        Add(control)
        Return control
    End Function

    Public Function AddSeparator() As CommandControl
        Dim control As New CommandControl
        Add(control)
        Return control
    End Function
End Class

Public Class CommandManager
    Public ReadOnly Property ControlDefinitions As New ControlDefinitions
End Class

Public Class ControlDefinitions
    Inherits List(Of ButtonDefinition)

    ''' <summary>
    ''' Classification is ignored, and a repeated InternalName just adds another definition;
    ''' Inventor rejects an internal name that is already defined.
    ''' </summary>
    Public Function AddButtonDefinition(ByVal DisplayName As String, ByVal InternalName As String, ByVal Classification As CommandTypesEnum, Optional ByVal ClientId As String = "", Optional ByVal DescriptionText As String = "", Optional ByVal ToolTipText As String = "", Optional ByVal StandardIcon As Object = Nothing, Optional ByVal LargeIcon As Object = Nothing) As ButtonDefinition
        Dim definition As New ButtonDefinition With {.DisplayName = DisplayName, .InternalName = InternalName, .ClientId = ClientId,
            .DescriptionText = DescriptionText, .ToolTipText = ToolTipText, .StandardIcon = StandardIcon, .LargeIcon = LargeIcon}
        Add(definition)
        Return definition
    End Function
End Class

Public Class ButtonDefinition
    Public Property DisplayName As String
    Public Property InternalName As String
    Public Property ClientId As String
    Public Property DescriptionText As String
    Public Property ToolTipText As String
    Public Property StandardIcon As Object
    Public Property LargeIcon As Object
    Public Event OnExecute(ByVal Context As NameValueMap)

    ''' <summary>What the host does when the user clicks a control of this definition.</summary>
    Public Sub Execute()
        RaiseEvent OnExecute(New NameValueMap)
    End Sub
End Class
