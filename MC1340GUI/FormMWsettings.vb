''' <summary>
''' Declares the MW settings window as a plain form with no members of its own.
''' </summary>
Public Class FormMWsettings
    Inherits System.Windows.Forms.Form
End Class
