' Stand-in for the one member of the VB6 compatibility library (not to be had here) that
' 001_fcMirror calls: GetPath, the folder that the program itself was started from.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Friend Module GetPathStandIn
        Public Function GetPath() As String
            Return System.Windows.Forms.Application.StartupPath
        End Function
    End Module
End Namespace
