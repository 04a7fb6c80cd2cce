''' <summary>
''' Empty base page class that privado_upload_aspx extends to build and render the page.
''' </summary>
Public Class privado_upload
    Inherits System.Web.UI.Page

End Class
