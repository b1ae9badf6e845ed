Imports System.ComponentModel

''' <summary>
''' Click replaces RadioButton's usual default event CheckedChanged, so a double-click in the
''' designer creates a Click handler.
''' </summary>
<DefaultEvent("Click")>
Public Class ndRadioButton
    Inherits RadioButton


    ''' <summary>
    ''' This is a public field, not a property. The designer's property grid does not list it,
    ''' and it cannot be data-bound.
    ''' </summary>
    Public ndTag As Object
    ''' <summary>
    ''' Six state images: checked and unchecked, each for the normal, hover and pressed states.
    ''' </summary>
    Private m_ImageChecked As Image
    Private m_ImageChecked_MouseHover As Image
    Private m_ImageChecked_MouseDown As Image
    Private m_ImageUnChecked As Image
    Private m_ImageUnChecked_MouseHover As Image
    Private m_ImageUnChecked_MouseDown As Image
    Private m_imgIcon As Image
    Private m_IconImageAlign As ContentAlignment
    Private m_MouseDown As Boolean
    Private m_MouseHover As Boolean
    Private m_ToolTip As String
    Private m_ToolTipControl As ToolTip
    Private m_ForeColorChecked As Color
    Private m_PadLeft As Integer
    Private m_imgBackImage As Image
    Private m_AutoSize As Boolean
    ''' <summary>
    ''' 背景图片的切割位置（Width1,Height1,Width2,Height2）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("背景图片的切割位置（Width1,Height1,Width2,Height2）")>
    Public Property ndSplit As String


    ''' <summary>
    ''' Checked 时的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("Checked 时的图片")>
    Public Property ndImageChecked As Image

    ''' <summary>
    ''' 鼠标移到按钮上时显示的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
     <Category("PriviZo 属性")>
     <Description("鼠标移到按钮上时显示的图片")>
    Public Property ndImageCheckedMouseHover As Image

    ''' <summary>
    ''' 鼠标按下时显示的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("鼠标按下时显示的图片")>
    Public Property ndImageCheckedMouseDown As Image

    ''' <summary>
    ''' UnChecked 时的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("UnChecked 时的图片")>
    Public Property ndImageUnChecked As Image

    ''' <summary>
    ''' 鼠标移到按钮上时显示的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
     <Category("PriviZo 属性")>
     <Description("鼠标移到按钮上时显示的图片")>
    Public Property ndImageUnCheckedMouseHover As Image

    ''' <summary>
    ''' 鼠标按下时显示的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("鼠标按下时显示的图片")>
    Public Property ndImageUnCheckedMouseDown As Image

    '按钮上的提示信息
    Public Property ndToolTip As String

    ''' <summary>
    ''' 按钮上小图标的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮上小图标的图片")>
    Public Property ndIconImage As Image

    ''' <summary>
    ''' 按钮上小图标的对齐方式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮上小图标的对齐方式")>
    Public Property ndIconImageAlign As ContentAlignment

    ''' <summary>
    ''' 是否根据图片大小自动调整按钮大小
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("是否根据图片大小自动调整按钮大小")>
    <Browsable(True)>
    Public Property ndAutoSize As Boolean

    '按下时文字的颜色，仅当同时设置了图片时该属性有效


    Public Property ForeColor_Checked As Color

    ''' <summary>
    ''' With no Category or Description, the designer lists this under Misc. Unlike ndButton and
    ''' ndCheckButton, this class does not shadow AutoSize, so AutoSize here is RadioButton's
    ''' own.
    ''' </summary>
    Public Property PadLeft As Integer


End Class
