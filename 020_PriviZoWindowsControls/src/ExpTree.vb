' Hosts a tree view, tv1, for browsing shell folders, and reports selected nodes through
' ExpTreeNodeSelected. The constructor attaches the system image list to tv1 and applies the
' start-up directory once. If AllowDrop is set, it then registers tv1 as an OLE drop target
' through a TVDragWrapper. The StartUpDirectory setter does not store the value itself. It only
' raises StartUpDirectoryChanged when the new value differs from m_StartUpDirectory, and the
' constructor subscribes OnStartUpDirectoryChanged to that event.
Option Strict On
#Region "Imports"
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Collections
#End Region

<DefaultEvent("StartUpDirectoryChanged"), _
DefaultProperty("StartUpDirectory")> _
Partial Public Class ExpTree
Inherits UserControl

#Region "Varibles & Enums & Events"
' Events for Setting Changed
Public Event StartUpDirectoryChanged(ByVal NewValue As StartDir)
Public Event ExpTreeNodeSelected(ByVal SelectedNodes As CShItemList, ByVal tv As ExpTree)

#End Region

Private Root As TreeNode
Private EnableEventPost As Boolean = True

''' <summary>
''' The numbering has gaps (1, 10, 13 to 15 and others are absent), so the values are fixed codes
''' rather than positions; keep each value unchanged and never derive one from its order.
''' </summary>
Public Enum StartDir
    Desktop = 0
    Programs = 2
    Controls = 3
    Printers = 4
    Personal = 5
    Favorites = 6
    Startup = 7
    Recent = 8
    SendTo = 9
    StartMenu = 11
    MyDocuments = 12
    DesktopDirectory = 16
    MyComputer = 17
    My_Network_Places = 18
    ApplicatationData = 26
    Internet_Cache = 32
    Cookies = 33
    History = 34
    Windows = 36
    System = 37
    Program_Files = 38
    MyPictures = 39
    Profile = 40
    Systemx86 = 41
    AdminTools = 48
End Enum

Private WithEvents DragDropHandler As TVDragWrapper
Private Sub DragWrapper_ShDragEnter(ByVal Draglist As ArrayList, ByVal pDataObj As IntPtr, ByVal grfKeyState As Int32, ByVal pdwEffect As Int32) Handles DragDropHandler.ShDragEnter
End Sub

Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    SystemImageListManager.SetTreeViewImageList(Me.tv1, False)


    ' The handler is subscribed before the direct call below, so every later change through
    ' StartUpDirectory reaches it.
    AddHandler StartUpDirectoryChanged, AddressOf OnStartUpDirectoryChanged
    ' A direct call is needed because the setter raises the event only on change, and the default
    ' Desktop would otherwise never be applied.
    OnStartUpDirectoryChanged(m_StartUpDirectory)


    ' OrElse skips MakeHwndSource when tv1 already has a handle, because RegisterDragDrop below
    ' needs tv1.Handle.
    If (tv1.IsHandleCreated = True OrElse MakeHwndSource()) AndAlso Me.AllowDrop = True Then
        ' OLE drag-and-drop only works on a single-threaded apartment; OleRequired initialises OLE
        ' for the thread and reports its apartment state.
        If Application.OleRequired() = Threading.ApartmentState.STA Then
            DragDropHandler = New TVDragWrapper(tv1)
            Dim hr As Integer = ShellDll.RegisterDragDrop(tv1.Handle, DragDropHandler)
            ' A result of 0 and an already-registered window both count as success, so registering
            ' twice does not throw.
            If hr = 0 Or hr = CInt(ShellDll.EResults.DRAGDROP_E_ALREADYREGISTERED) Then
            Else
                Marshal.ThrowExceptionForHR(hr)
                ' ThrowExceptionForHR does nothing for non-negative results, so a positive code
                ' other than 0 reaches this explicit throw.
                Throw New Exception("Failed to Register DragDrop for " & Me.Name)
            End If
        Else
            ' On an MTA thread the control refuses to build rather than silently running without
            ' drop support.
            Throw New Threading.ThreadStateException("ThreadMustBeSTA")
        End If

    End If
End Sub


#Region "Propertys and Methods"

''' <summary>
''' This property is write-only and forwards straight to tv1, so the value cannot be read back from
''' this control.
''' </summary>
<Browsable(True)> _
Public WriteOnly Property BorderStyle() As System.Windows.Forms.BorderStyle
    Set(ByVal Value As System.Windows.Forms.BorderStyle)
        tv1.BorderStyle = Value
    End Set
End Property

' Browseable propertys
<Browsable(False)> _
Public Property RootItem() As CShItem
<Browsable(False)> _
Public ReadOnly Property SelectedItem() As CShItem

<Browsable(True), _
DefaultValue(True), _
Description("Show Hidden Directories."), _
Category("Options")> _
Public WriteOnly Property ShowHiddenFolders() As Boolean
    Set(ByVal Value As Boolean)
        m_showHiddenFolders = Value
    End Set
End Property

<Browsable(True), _
DefaultValue(True), _
Description("Allow Collapse of Root Item."), _
Category("Options")> _
Public Property ShowRootLines() As Boolean

''' <summary>
''' The DefaultValue of Desktop matches the field initialiser, so the designer serialises the
''' property only when it is changed.
''' </summary>
<Browsable(True), _
DefaultValue(StartDir.Desktop), _
Description("Sets the Initial Directory of the Tree"), _
Category("Options")> _
Public Property StartUpDirectory() As StartDir
    Get
        Return m_StartUpDirectory
    End Get
    Set(ByVal Value As StartDir)
        ' The value is compared against the stored field, so setting Desktop twice raises nothing;
        ' storing the new value is left to the event's handlers.
        If Value <> m_StartUpDirectory Then RaiseEvent StartUpDirectoryChanged(Value)
    End Set
End Property

#End Region


#Region " Windows Form Designer generated properties and Methods"

Private m_StartUpDirectory As StartDir = StartDir.Desktop

Private WithEvents expandNodeTimer As New Timer

''' <summary>
''' This initial value of True matches ShowHiddenFolders' DefaultValue attribute.
''' </summary>
Private m_showHiddenFolders As Boolean = True

Private dropNode As TreeNode
#End Region
End Class
