Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.IO

Partial Public Class plistDocument
    Private m_Title As String = ""
    ReadOnly Property Title() As String
        Get
            Return m_Title
        End Get
    End Property
    Private m_InnerXML As String = ""
    ReadOnly Property InnerXML() As String
        Get
            Return m_InnerXML
        End Get
    End Property
    Private m_DocumentElement As plistNode = Nothing
    ReadOnly Property DocumentElement() As plistNode
        Get
            Return m_DocumentElement
        End Get
    End Property

    ''' <summary>
    ''' Leaves Title and InnerXML empty and DocumentElement Nothing.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal file As String)
        ' Loading runs inside the constructor, so a failure in Load surfaces from New.
        Me.Load(file)
    End Sub
End Class

Public Class plistNode

    Public Sub New(ByVal plist As String)
        Dim plistSeek = New plistSeek(plist)
        ' The trim strips '<', '>' and '/' from both ends. "<dict>", "</dict>" and "<true/>"
        ' become "dict", "dict" and "true".
        m_Name = plistSeek.GetElement.Trim(New Char() {"<"c, ">"c, "/"c})
        ' start is the seek position just after the opening element. It is the first position of
        ' InnerXML.
        Dim start As Integer = plistSeek.SeekPosition
        Dim [end] As Integer = 0
        Dim tmpKey As plistKey = Nothing
        Dim startKey As Boolean = False
        m_HasChildNodes = False
        m_ChildNodes = New List(Of plistNode)()
        m_Keys = New List(Of plistKey)()
        ' With nothing after the opening element, InnerXML is empty.
        If plistSeek.GetNextElement.Length = 0 Then
            [end] = start
        ElseIf plistSeek.GetNextElement.ToLower().StartsWith("</" + m_Name.TrimStart("<"c).ToLower()) Then
            [end] = InStr(plist, "</")
        Else

            ' Each pass of the outer loop consumes one child element and its descendants.
            Do
                Dim tmpNodeStr As String = ""
                Dim childCount As Integer = 0
                Dim iNodeStart As Integer = plistSeek.SeekPosition
                Dim iNodeEnd As Integer = 0
                ' Counts the depth of nesting by whole tag text. Repeats of the child's first tag
                ' add one, and its matching closing tag subtracts one. For
                ' "<dict>…<dict>…</dict></dict>" the count goes 1, 2, 1, 0 and the loop stops. A
                ' first tag ending in "/>" forces 0, so a self-closing child stops after one
                ' element.
                Do
                    Dim tmpMark As String = plistSeek.GetElement
                    If tmpNodeStr.Length = 0 Then
                        tmpNodeStr = tmpMark
                    End If

                    If tmpNodeStr.ToLower().EndsWith("/>") Then
                        childCount = 0
                    ElseIf tmpMark.ToLower().Equals(tmpNodeStr.ToLower()) Then
                        childCount += 1
                    ElseIf tmpMark.ToLower().Equals("</" + tmpNodeStr.TrimStart("<"c).ToLower()) Then
                        childCount -= 1
                    End If

                Loop While (childCount <> 0 AndAlso plistSeek.GetNextElement.Length <> 0)
                ' The child's text runs from iNodeStart to the current seek position. Mid is
                ' 1-based and is given the length iNodeEnd - iNodeStart.
                iNodeEnd = plistSeek.SeekPosition
                ' A child whose end reaches the end of the text is not parsed or added.
                If (iNodeEnd < plist.Length) Then
                    Dim tmp = New plistNode(Mid(plist, iNodeStart, iNodeEnd - iNodeStart))
                    ChildNodes.Add(tmp)
                    If Not m_HasChildNodes Then
                        m_HasChildNodes = True
                    End If
                    ' A "key" child opens a pending pair, and the next "string", "true" or "false"
                    ' child completes it. Any other value type leaves the key pending until a new
                    ' key replaces it. For
                    ' <key>A</key><integer>1</integer><key>B</key><string>x</string>, only B = x
                    ' is added to Keys.
                    If tmp.Name.ToLower().Equals("key") Then
                        tmpKey = New plistKey()
                        tmpKey.Name = tmp.InnerXML
                        tmpKey.Value = ""
                        startKey = True
                    ElseIf tmp.Name.ToLower().Equals("string") AndAlso startKey Then
                        tmpKey.Value = tmp.InnerXML
                        Keys.Add(tmpKey)
                        startKey = False
                    ElseIf tmp.Name.ToLower().Equals("true") OrElse tmp.Name.ToLower().Equals("false") Then
                        If startKey Then
                            Try
                                ' CBool("true") gives True and CStr gives "True". Anything CBool
                                ' rejects leaves an empty value, but the key is still added.
                                tmpKey.Value = CStr(CBool(tmp.Name))
                            Catch ex As Exception
                                tmpKey.Value = ""
                            End Try

                            Keys.Add(tmpKey)
                            startKey = False
                        End If
                    End If
                End If

            Loop While plistSeek.GetNextElement.Length <> 0 AndAlso plistSeek.GetNextElement.Trim.ToLower() <> "</" + m_Name.Trim.ToLower() + ">"
            ' The loop stops before this node's closing tag, so end is the position just past the
            ' last child.
            [end] = plistSeek.SeekPosition
        End If
        m_InnerXML = Mid(plist, start, [end] - start)
        ' InStrRev returns 0 when the name is not found, giving -1, and the check below then
        ' rejects it. Otherwise one step back lands on the '<' before the name.
        start = InStrRev(plist, m_Name, start) - 1
        ' Extends past the first occurrence of the name at or after end, plus one character, to
        ' take in the closing '>'.
        [end] = InStr([end], plist, m_Name) + m_Name.Length + 1
        ' When either search fails, FullXML keeps its empty initial value.
        If start > -1 AndAlso [end] > start Then
            m_FullXML = Mid(plist, start, [end] - start)
        End If
    End Sub

    ''' <summary>
    ''' Add only appends. It does not set HasChildNodes or add to Keys, unlike children found by the
    ''' constructor.
    ''' </summary>
    Public Sub Add(ByVal node As plistNode)
        m_ChildNodes.Add(node)
    End Sub

    Public ReadOnly Property ChildNodes() As List(Of plistNode)
        Get
            Return m_ChildNodes
        End Get
    End Property
    Private m_Name As String = ""


    ReadOnly Property Name() As String
        Get
            Return m_Name
        End Get
    End Property
    Public ReadOnly Property HasChildNodes() As Boolean
        Get
            Return m_HasChildNodes
        End Get
    End Property
    Private m_HasChildNodes As Boolean = False
    Public ReadOnly Property InnerXML() As String
        Get
            Return m_InnerXML
        End Get
    End Property
    Private m_InnerXML As String = ""
    Public ReadOnly Property FullXML() As String
        Get
            Return m_FullXML
        End Get
    End Property
    Private m_FullXML As String = ""
    Public ReadOnly Property Keys() As List(Of plistKey)
        Get
            Return m_Keys
        End Get
    End Property
    ''' <summary>
    ''' The constructor replaces both lists with new empty ones before parsing.
    ''' </summary>
    Private m_Keys As List(Of plistKey) = New List(Of plistKey)()
    Private m_ChildNodes As List(Of plistNode) = New List(Of plistNode)()
End Class


Partial Public Class plistSeek
    Public Sub New(ByVal value As String)
        m_Memo = value
    End Sub

    ''' <summary>
    ''' 重置位置，从头开始读取
    ''' </summary>
    Public Sub Reset()
        m_SeekPosition = 0
    End Sub
    ''' <summary>
    ''' 获取seek的位置
    ''' </summary>
    Public ReadOnly Property SeekPosition() As Integer
        Get
            Return m_SeekPosition
        End Get
    End Property
    Private m_SeekPosition As Integer = 0
    Private m_Memo As String = ""
End Class


Public Class plistKey
    Private m_Name As String = ""
    ''' <summary>
    ''' Name and Value can only be set; plistNode fills them while pairing key elements with their
    ''' values.
    ''' </summary>
    WriteOnly Property Name() As String
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Private m_Value As String = ""
    WriteOnly Property Value() As String
        Set(ByVal value As String)
            m_Value = value
        End Set
    End Property
End Class
