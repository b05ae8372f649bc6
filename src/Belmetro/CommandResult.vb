' Carries one device reply as parsed by Connection.ParseCommandResult.
Namespace Belmetro
Public Class CommandResult

    Public ErrorCode As String
    Public ResultCode As String
    Public Data As String
    Public Message As String
    Public IsConnected As Boolean
    Public IsError As Boolean

End Class
End Namespace
