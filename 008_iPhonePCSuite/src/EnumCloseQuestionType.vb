Imports ndTools.SystemTool

''' <summary>
''' Cancel is 0, the default, so an unassigned value means Cancel.
''' </summary>
Public Enum EnumCloseQuestionType As Integer
    ''' <summary>
    ''' 取消
    ''' </summary>
    Cancel = 0
    ''' <summary>
    ''' 最小化
    ''' </summary>
    Minimize = 1
    ''' <summary>
    ''' 退出
    ''' </summary>
    ExitApp = 2
End Enum
