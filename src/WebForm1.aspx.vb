''' <summary>
''' All three buttons work on one fixed pair of file names in the upload folder, so every visitor
''' shares the same video and animation.
''' </summary>
Public Class WebForm1
	Inherits System.Web.UI.Page

	' 引用 System.Diagnostics
	' 改成你自己的视频文件名
	Const g_strVideoFileName As String = "1.avi"
	' 改成你要生成的动画文件名，不必存在。
	Const g_strFlashFileName As String = "1.swf"
	' 改成你的 VFC 控制台实际位置
	Const g_strV2FPath As String = "C:\Program Files\GeoVid\Video to Flash Console\VFCConsole.exe"

#Region " Web 窗体设计器生成的代码 "

	'该调用是 Web 窗体设计器所必需的。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Protected WithEvents ButtonUpload As System.Web.UI.WebControls.Button
	Protected WithEvents ButtonConvert As System.Web.UI.WebControls.Button
	Protected WithEvents File1 As System.Web.UI.HtmlControls.HtmlInputFile
	Protected WithEvents ButtonRemove As System.Web.UI.WebControls.Button

	'注意: 以下占位符声明是 Web 窗体设计器所必需的。
	'不要删除或移动它。
	Private designerPlaceholderDeclaration As System.Object

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: Web 窗体设计器所必需的方法调用
		'不要使用代码编辑器修改它。
		InitializeComponent()
	End Sub

#End Region

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub

	Private Sub ButtonUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpload.Click
		' PostedFile is Nothing when no file field was posted, and empty when no file was chosen; each
		' upload is saved under the same name, replacing the last.
		If Not (File1.PostedFile Is Nothing) AndAlso File1.PostedFile.ContentLength > 0 Then
			File1.PostedFile.SaveAs(Server.MapPath("./upload/") & g_strVideoFileName)
		End If
	End Sub

	Private Sub ButtonConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConvert.Click
		Dim p As System.Diagnostics.Process
		' Both paths are quoted so spaces in the mapped folder stay one argument. Start returns
		' once the converter launches, so the animation may not exist yet.
		p = System.Diagnostics.Process.Start(g_strV2FPath, "-FileIn """ & Server.MapPath("./upload/") & g_strVideoFileName & """" & " -FileOut " & """" & Server.MapPath("./upload/") & g_strFlashFileName & """")
		p.Dispose()
	End Sub

	Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
		' File.Delete raises no error for a missing file, so removing before converting or twice
		' is harmless.
		System.IO.File.Delete(Server.MapPath("./upload/") & g_strVideoFileName)
		System.IO.File.Delete(Server.MapPath("./upload/") & g_strFlashFileName)
	End Sub

End Class
