' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not
' to be had here. It holds only the member DESSIN calls: GetPath.
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        ''' <summary>
        ''' Folder of the running program, without a trailing separator.
        ''' </summary>
        Public Function GetPath() As String
            Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location)
        End Function
    End Module
End Namespace
