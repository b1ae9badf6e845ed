' Wraps a drag-and-drop data object, given either as a Windows Forms DataObject or as a raw COM
' pointer, and exposes a pointer to it, its drag list and a validity flag. Each constructor picks
' the matching processing routine, and that routine decides IsValid. The pointer constructor first
' tries the shell interface, then the Windows Forms one, and processes nothing when both casts
' fail.
Imports System.Runtime.InteropServices
Partial Public Class CProcDataObject
    Private m_DataObject As IntPtr
    Public ReadOnly Property DataObject() As IntPtr
        Get
            Return m_DataObject
        End Get
    End Property
    Private m_Draglist As New ArrayList
    Public ReadOnly Property DragList() As ArrayList
        Get
            Return m_Draglist
        End Get
    End Property
    Private m_IsValid As Boolean = False
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return m_IsValid
        End Get
    End Property

    Private m_StreamCIDA As IO.MemoryStream
    Private IsNet As Boolean = False
    Private NetIDO As System.Windows.Forms.IDataObject
    Private IDO As ShellDll.IDataObject
    Sub New(ByRef NetObject As System.Windows.Forms.DataObject)
        NetIDO = NetObject
        ProcessNetDataObject(NetObject)
        If m_IsValid Then
            Try
                ' Only reached when processing marked the object valid. The pointer is the COM
                ' interface for the type found by this GUID; if that lookup or marshalling throws,
                ' all three public results go back to empty and invalid.
                m_DataObject = Marshal.GetComInterfaceForObject(NetObject, Type.GetTypeFromCLSID(New System.Guid("0000010e-0000-0000-C000-000000000046"), True))
            Catch ex As Exception
                m_DataObject = IntPtr.Zero
                m_Draglist = New ArrayList
                m_IsValid = False
            End Try
        End If
    End Sub

    Sub New(ByRef pDataObj As IntPtr)
        m_DataObject = pDataObj
        Dim bIsNet As Boolean = False
        ' A failed cast to the shell interface is not an error here; it only switches to trying
        ' the Windows Forms interface.
        Try
            IDO = CType(Marshal.GetTypedObjectForIUnknown(pDataObj, GetType(ShellDll.IDataObject)), ShellDll.IDataObject)
        Catch ex As Exception
            bIsNet = True
        End Try

        If bIsNet Then
            Try
                NetIDO = CType(Marshal.GetTypedObjectForIUnknown(pDataObj, GetType(System.Windows.Forms.IDataObject)), System.Windows.Forms.IDataObject)
                IsNet = True
            Catch
                IsNet = False
            End Try
        End If

        If IsNet Then
            ProcessNetDataObject(NetIDO)
        Else
            ' Both casts failed: nothing is processed, so IsValid keeps its False default while
            ' DataObject still holds the pointer passed in.
            If bIsNet Then Return
            ProcessCOMIDataObject(IDO)
        End If
    End Sub

End Class
