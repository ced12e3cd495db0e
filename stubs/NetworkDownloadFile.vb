' Stand-in for one member, compiled in only when not built on Windows: Mono's Visual Basic runtime throws inside
' DownloadFile's progress dialog (showUI True), so My.Computer.Network downloads here as asked, without that dialog.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Network As New NetworkWithoutProgressDialog
    End Class

    Friend Class NetworkWithoutProgressDialog
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(address As String, destinationFileName As String, userName As String, password As String, showUI As Boolean, connectionTimeout As Integer, overwrite As Boolean)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
        End Sub
    End Class
End Namespace
