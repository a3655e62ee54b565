' Stand-in for Microsoft.VisualBasic's ChDrive, compiled into WindowsApplication1: under Mono a Unix
' path has no drive letter and names the single root, so there is no drive to change. Any other
' value is handed on to Microsoft.VisualBasic's ChDrive.
Module ChDriveStandIn
	Public Sub ChDrive(ByVal Drive As String)
		If Drive.StartsWith("/") Then Exit Sub
		Microsoft.VisualBasic.FileSystem.ChDrive(Drive)
	End Sub
End Module
