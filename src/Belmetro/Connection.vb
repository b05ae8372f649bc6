' Base for device connections. Subclasses implement SendCommand, and ParseCommandResult turns raw
' multi-line reply text into a CommandResult whose IsError and IsConnected flags the callers
' branch on. IsConnected probes the device with one unretried command.
Imports System.Xml.Serialization
Namespace Belmetro
<Serializable()> _
<XmlInclude(GetType(Connection))> _
Public MustInherit Class Connection

    Public Sub New()

    End Sub

    Public MustOverride Function SendCommand(ByVal Command As String, Optional ByVal Retry As Boolean = True) As CommandResult

    <DebuggerNonUserCode()> _
    Public Function IsConnected() As Boolean

        Dim r As CommandResult
        ' With Retry off, one unanswered probe reports not connected, while any reply that parses,
        ' even an error, reports connected.
        r = Me.SendCommand("AAA", False)
        If r.IsConnected Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function ParseCommandResult(ByVal Message As String) As CommandResult

        Dim resultReturn As New CommandResult
        Dim result() As String
        ' The exact text "<Timeout>" yields IsConnected False and IsError True, with "00" in every
        ' code.
        If Message = "<Timeout>" Then
            With resultReturn
                .Message = "Device Timeout"
                .ErrorCode = "00"
                .ResultCode = "00"
                .Data = "00"
                .IsError = True
                .IsConnected = False
            End With
            Return resultReturn
        End If
        result = Split(Message, vbCrLf)

        ' GetUpperBound(0) > 1 means at least three lines.
        If result.GetUpperBound(0) > 1 AndAlso result(2).Length >= 14 Then

            ' The second line is the message. The third line holds fixed-position fields: error
            ' code at characters 2-3, result code at 7-8 and data at 12-13, so it must be at least
            ' 14 characters long. Any other reply is not a valid response, and an error.
            resultReturn.Message = result(1)
            resultReturn.ErrorCode = result(2).Substring(2, 2)
            resultReturn.ResultCode = result(2).Substring(7, 2)
            resultReturn.Data = result(2).Substring(12, 2)
            resultReturn.IsConnected = True

            ' Success needs error code "06", but the two message checks come first, so "INVALID
            ' COMMAND FORMAT" with code "06" is still an error.
            If resultReturn.Message = "INVALID COMMAND FORMAT" Then
                resultReturn.IsError = True
            ElseIf resultReturn.Message = "BUFFER OVERFLOW" Then
                resultReturn.IsError = True
            ElseIf resultReturn.ErrorCode = "06" Then
                resultReturn.IsError = False
            Else
                resultReturn.IsError = True
            End If

        Else

            resultReturn.Message = "NOT A VALID RESPONSE"
            resultReturn.IsConnected = False
            resultReturn.IsError = True

        End If

        Return resultReturn

    End Function

End Class
End Namespace
