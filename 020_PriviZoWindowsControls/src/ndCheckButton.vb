Imports System.ComponentModel

''' <summary>
''' Click replaces CheckBox's default event CheckedChanged for a designer double-click. The
''' AutoSize below uses Shadows, so code that holds this control as a CheckBox or Control reads
''' and writes the base AutoSize, not the shadowing one.
''' </summary>
<DefaultEvent("Click")>
Public Class ndCheckButton
    Inherits CheckBox


    ''' <summary>
    ''' One image for each pairing of check state (checked, unchecked) with mouse state (normal,
    ''' hover, pressed).
    ''' </summary>
    Private m_ImageChecked As Image
    Private m_ImageUnChecked As Image
    Private m_ImageChecked_MouseHover As Image
    Private m_ImageChecked_MouseDown As Image
    Private m_ImageUnChecked_MouseHover As Image
    Private m_ImageUnChecked_MouseDown As Image
    Private m_imgIcon As Image
    Private m_IconImageAlign As ContentAlignment
    Private m_MouseDown As Boolean
    Private m_MouseHover As Boolean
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

    '覆盖AutoSize属性,使设计器显示AutoSize属性
    <Category("PriviZo 属性")>
    <Browsable(True)>
    <Description("是否根据图片大小自动调整按钮大小")>
    Public Shadows Property AutoSize As Boolean


End Class
