' Stand-in for the Video to Flash converter console, which can't be had here. It takes
' -FileIn "<video>" -FileOut "<animation>.swf" and hands the work to Debian's ffmpeg, which
' takes the format from the .swf name (SWF audio must be 44.1 kHz); its exit code is ffmpeg's.
Module VFCConsole

	Function Main(ByVal args() As String) As Integer
		Dim info As New ProcessStartInfo("ffmpeg")
		info.Arguments = "-nostdin -y -i """ & args(Array.IndexOf(args, "-FileIn") + 1) & """ -ar 44100 """ & args(Array.IndexOf(args, "-FileOut") + 1) & """"
		info.UseShellExecute = False
		Dim p As Process = Process.Start(info)
		p.WaitForExit()
		Return p.ExitCode
	End Function

End Module
