''' <summary>
''' Code-behind for another user control that declares nothing beyond UserControl itself.
''' </summary>
Public Class header_html
    Inherits System.Web.UI.UserControl
End Class
