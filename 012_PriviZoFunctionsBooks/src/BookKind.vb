''' <summary>
''' 书籍的种类。当前分为电子书（EBook）和杂志（Magazine）两种。
''' </summary>
Public Enum BookKind
    ''' <summary>
    ''' 电子书
    ''' </summary>
    EBook = 0
    ''' <summary>
    ''' 杂志
    ''' </summary>
    Magazine = 1
End Enum
