''' <summary>
''' Friend enumeration of two software kinds, Pxl and deb, numbered 0 and 1.
''' </summary>
Friend Enum enmSoftType
    Pxl
    deb
End Enum
