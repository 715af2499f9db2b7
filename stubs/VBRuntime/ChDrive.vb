' Stand-in for the Visual Basic run-time's ChDrive, which under Mono throws "Argument 'Drive' is
' not a valid value." for a path with no drive letter. Compiled into the project in the global
' namespace, it is found before the Microsoft.VisualBasic import. It leaves the current drive
' alone for a path that names no drive and hands a path that names one on to the run-time.
Namespace Global
    Friend Module ChDriveStandIn
        Public Sub ChDrive(ByVal Drive As String)
            If Drive Is Nothing OrElse Drive.Length < 2 OrElse Drive.Chars(1) <> ":"c Then Return
            Microsoft.VisualBasic.FileSystem.ChDrive(Drive)
        End Sub
    End Module
End Namespace
