Imports System.ComponentModel
Imports ndForms
Imports ndTools.SystemTool
Imports iPhone_PC_Suite.Upgrade_update
Imports iPhone_PC_Suite.Upgrade_main
Imports iPhone_PC_Suite.Upgrade_help

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SubForm2
    Inherits SubFormBase

    Private components As System.ComponentModel.IContainer

End Class
