' Main enables visual styles, then runs a new SubForm2 as the main form, returning once it closes.
Imports ndTools.SystemTool
Imports ndTools.Registry
Imports ndTools.Webbrowser
Imports ndTools.FileTool
Imports ndForms
Imports ndForms.ndMessageBox
Imports System.Reflection

Module PublicModule

    Public Sub Main()
        ' This must run before any form is created, or controls draw without visual styles.
        Application.EnableVisualStyles()
        Application.Run(New SubForm2())
    End Sub

End Module
