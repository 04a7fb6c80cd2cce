''' <summary>
''' Tests the upload page and the guardaimagen handler over HTTP against one running site, which the
''' Site fixture starts once and shares across this class. The page test checks the status, the
''' doctype line ending and the script's JSON endpoint. The two post tests check the names returned,
''' the bytes saved and the empty answer.
''' </summary>
Public Class UploadTests
    Implements IClassFixture(Of Site)

    Private ReadOnly client As HttpClient

    Public Sub New(ByVal site As Site)
        client = site.Client
    End Sub

    <Fact>
    Public Sub PageRendersHeadScriptAndForm()
        Dim response As HttpResponseMessage = client.GetAsync("privado/upload.aspx").Result
        Dim page As String = response.Content.ReadAsStringAsync().Result
        Assert.Equal(200, CInt(response.StatusCode))
        Assert.StartsWith("<!DOCTYPE html>" & vbLf, page)
        ' The expected text ends its first line with LF and its second with CRLF, so the page must
        ' keep exactly that mix of line endings.
        Assert.Contains("dataType: 'json'," & vbLf & "            url: '/privado/guardaimagen.ashx'," & vbCrLf, page)
        ' [^\0]* is used instead of . because it also matches newlines, so the form may span many
        ' lines.
        Assert.Matches("<form [^>]*id=""formulario""[^>]*>[^\0]*id=""fileupload""[^\0]*</form>", page)
    End Sub

    <Fact>
    Public Sub UploadSavesEachFileAndAnswersTheirNames()
        Dim folder As String = Path.Combine(Site.Root, "src", "privado", "imagenes")
        Dim text As Byte() = {104, 111, 108, 97}
        Dim binary As Byte() = {0, 255, 13, 10, 1}
        Using form As New MultipartFormDataContent()
            form.Add(New ByteArrayContent(text), "file", "uno.txt")
            ' Only the file name of a posted path is kept.
            form.Add(New ByteArrayContent(binary), "file", "carpeta/dos.bin")
            Dim response As HttpResponseMessage = client.PostAsync("privado/guardaimagen.ashx", form).Result
            Try
                Assert.Equal("application/json", response.Content.Headers.ContentType.MediaType)
                ' The names come back in post order because the handler reads Request.Files by
                ' index.
                Assert.Equal("[""uno.txt"",""dos.bin""]", response.Content.ReadAsStringAsync().Result)
                Assert.Equal(text, File.ReadAllBytes(Path.Combine(folder, "uno.txt")))
                Assert.Equal(binary, File.ReadAllBytes(Path.Combine(folder, "dos.bin")))
            Finally
                ' Runs even when an assertion fails, so saved files never linger for later runs.
                File.Delete(Path.Combine(folder, "uno.txt"))
                File.Delete(Path.Combine(folder, "dos.bin"))
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UploadWithoutFileAnswersEmptyList()
        Using form As New MultipartFormDataContent()
            ' A post with only a plain field has no files, so the handler's loop never runs and it
            ' serializes an empty list.
            form.Add(New StringContent("0"), "hidpaciente")
            Dim response As HttpResponseMessage = client.PostAsync("privado/guardaimagen.ashx", form).Result
            Assert.Equal("[]", response.Content.ReadAsStringAsync().Result)
        End Using
    End Sub
End Class
