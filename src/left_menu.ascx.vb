''' <summary>
''' Code-behind for a user control with no members beyond those of UserControl.
''' </summary>
Public Class left_menu
    Inherits System.Web.UI.UserControl
End Class
