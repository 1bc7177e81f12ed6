''' <summary>
''' Tests WebForm1's upload, convert and remove buttons through one shared Site, checking the files
''' 1.avi and 1.swf in the upload folder. Because tests share these files, each first sets up what
''' it checks by deleting or uploading.
''' </summary>
Public Class WebForm1Tests
	Implements IClassFixture(Of Site)

	Private ReadOnly site As Site
	Private ReadOnly avi As String = Site.Upload & "1.avi"
	Private ReadOnly swf As String = Site.Upload & "1.swf"

	Public Sub New(ByVal site As Site)
		Me.site = site
	End Sub

	<Fact>
	Public Sub UploadSavesThePostedVideo()
		' Random bytes keep an earlier test's 1.avi from matching by chance.
		Dim bytes = Guid.NewGuid().ToByteArray()
		Assert.Equal(200, site.Post("ButtonUpload", bytes))
		Assert.Equal(bytes, File.ReadAllBytes(avi))
	End Sub

	<Fact>
	Public Sub UploadWithNoFileFieldSavesNothing()
		File.Delete(avi)
		Assert.Equal(200, site.Post("ButtonUpload"))
		Assert.False(File.Exists(avi))
	End Sub

	<Fact>
	Public Sub UploadWithNoFileChosenKeepsTheVideo()
		Dim bytes As Byte() = {1, 2, 3}
		site.Post("ButtonUpload", bytes)
		' An empty array posts a file field with an empty filename.
		Assert.Equal(200, site.Post("ButtonUpload", {}))
		Assert.Equal(bytes, File.ReadAllBytes(avi))
	End Sub

	<Fact>
	Public Sub ConvertWritesAnSwfAnimation()
		Dim video = Path.Combine(Path.GetTempPath(), "testsrc.avi")
		Process.Start("ffmpeg", "-v error -y -f lavfi -i testsrc=duration=1:size=160x120:rate=10 """ & video & """").WaitForExit()
		site.Post("ButtonUpload", File.ReadAllBytes(video))
		File.Delete(swf)
		Assert.Equal(200, site.Post("ButtonConvert"))
		' Conversion may finish after the response, so this polls for at most 120 × 0.5 s = 60 s
		' until the three header bytes exist.
		For i = 1 To 120
			If File.Exists(swf) AndAlso New FileInfo(swf).Length >= 3 Then Exit For
			Threading.Thread.Sleep(500)
		Next
		' SWF files begin with FWS (uncompressed) or CWS (compressed).
		Assert.Contains(Text.Encoding.ASCII.GetString(File.ReadAllBytes(swf), 0, 3), {"FWS", "CWS"})
	End Sub

	<Fact>
	Public Sub RemoveDeletesBothFiles()
		site.Post("ButtonUpload", {1, 2, 3})
		File.WriteAllText(swf, "FWS")
		Assert.Equal(200, site.Post("ButtonRemove"))
		Assert.False(File.Exists(avi))
		Assert.False(File.Exists(swf))
		' Removing again, with both files gone, must still return 200.
		Assert.Equal(200, site.Post("ButtonRemove"))
	End Sub

End Class
