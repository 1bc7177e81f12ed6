''' <summary>
''' Starts the site with the README's start command, waits for WebForm1, and ends all that it started.
''' </summary>
Public Class Site
	Implements IDisposable

	Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))
	Public Shared ReadOnly Upload As String = Path.Combine(Root, "src/upload/")
	Private ReadOnly client As New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}
	Private ReadOnly server As Process = Process.Start(Path.Combine(Root, "start"))

	Public Sub New()
		For i = 1 To 180
			Try
				If client.GetAsync("WebForm1.aspx").Result.IsSuccessStatusCode Then Return
			Catch ex As AggregateException
			End Try
			Threading.Thread.Sleep(1000)
		Next
		Dispose()
		Throw New TimeoutException("WebForm1 was not served")
	End Sub

	' Posts a button of WebForm1 as a browser does, with the hidden fields of a GET first.
	Public Function Post(ByVal button As String, Optional ByVal file As Byte() = Nothing) As Integer
		Dim page = client.GetStringAsync("WebForm1.aspx").Result
		Dim form As New MultipartFormDataContent()
		For Each name In {"__VIEWSTATE", "__EVENTVALIDATION"}
			form.Add(New StringContent(Regex.Match(page, "id=""" & name & """ value=""([^""]*)").Groups(1).Value), name)
		Next
		form.Add(New StringContent(button), button)
		' An empty file is posted as a browser posts a file field with no file chosen.
		If file IsNot Nothing Then
			Dim part As New ByteArrayContent(file)
			part.Headers.Add("Content-Disposition", "form-data; name=""File1""; filename=""" & If(file.Length = 0, "", "video.avi") & """")
			form.Add(part)
		End If
		Return client.PostAsync("WebForm1.aspx", form).Result.StatusCode
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		server.Kill(True)
		client.Dispose()
	End Sub

End Class
