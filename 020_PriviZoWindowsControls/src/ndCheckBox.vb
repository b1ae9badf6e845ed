Imports System.ComponentModel

''' <summary>
''' No DefaultEvent is set here, so the designer keeps CheckBox's CheckedChanged as the default.
''' </summary>
Public Class ndCheckBox
    Inherits CheckBox


    ''' <summary>
    ''' Protected so that derived classes can reach the two images directly.
    ''' </summary>
    Protected imgCheckedImage As Image
    Protected imgUnCheckImage As Image

    ''' <summary>
    ''' 背景图片的切割位置（Width1,Height1,Width2,Height2）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("背景图片的切割位置（Width1,Height1,Width2,Height2）")>
    <Category("PriviZo 属性")>
    Public Property ndSplit As String

    ''' <summary>
    ''' Checked 时的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ndCheckedImage As Image


    Public Property ndUnCheckImage As Image

End Class
