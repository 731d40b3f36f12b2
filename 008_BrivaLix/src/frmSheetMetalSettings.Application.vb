' Gives this form a property holding an Inventor Application object.
Imports Inventor

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend, so only code in the same assembly can read or set it.
    ''' </summary>
    Friend Property IV As Inventor.Application

End Class
