' Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is not to be had here: GetPath alone.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        ''' <summary>
        ''' The folder that holds the running program.
        ''' </summary>
        Public Function GetPath() As String
            Return AppDomain.CurrentDomain.BaseDirectory
        End Function
    End Module
End Namespace
