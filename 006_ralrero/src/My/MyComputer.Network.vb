' Stand-in for My.Computer.Network.DownloadFile and UploadFile with showUI:=True: Mono's Visual
' Basic run-time fails to build its progress window (NullReferenceException), so the transfer
' runs without that window. Everything else is passed to the run-time's own Network.
Option Strict On
Option Explicit On

Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Network As NetworkBezOkna
            Get
                Return New NetworkBezOkna()
            End Get
        End Property
    End Class

    Friend Class NetworkBezOkna
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(address As String, destinationFileName As String, userName As String, password As String, showUI As Boolean, connectionTimeout As Integer, overwrite As Boolean)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
        End Sub

        Public Shadows Sub UploadFile(sourceFileName As String, address As String, userName As String, password As String, showUI As Boolean, connectionTimeout As Integer)
            MyBase.UploadFile(sourceFileName, address, userName, password, False, connectionTimeout)
        End Sub
    End Class
End Namespace
