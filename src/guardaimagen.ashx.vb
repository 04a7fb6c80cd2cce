''' <summary>
''' Saves each posted file under its own name in ~/privado/imagenes/ and answers the saved names
''' as a JSON array, in the order they were posted.
''' </summary>
Public Class guardaimagen
    Implements IHttpHandler

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim folder As String = context.Server.MapPath("~/privado/imagenes/")
        Directory.CreateDirectory(folder)
        Dim names As New List(Of String)
        For i As Integer = 0 To context.Request.Files.Count - 1
            Dim file As HttpPostedFile = context.Request.Files(i)
            Dim name As String = Path.GetFileName(file.FileName)
            file.SaveAs(Path.Combine(folder, name))
            names.Add(name)
        Next
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(names))
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property
End Class
