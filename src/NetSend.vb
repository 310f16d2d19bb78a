''' <summary>
''' Sends a message to a network recipient through the Windows NetMessageBufferSend API and returns
''' its status code, 0 on success.
''' </summary>
Public Class NetSend
    Declare Unicode Function NetMessageBufferSend Lib "Netapi32" (ByVal servername As String, ByVal msgname As String, ByVal fromname As String, ByVal buf As String, ByVal buflen As Integer) As Integer

    Public Function Sende(ByVal SendeAn As String, ByVal SendeNachricht As String) As Integer
        ' Byte length of the UTF-16 text plus its null terminator.
        Return NetMessageBufferSend(Nothing, SendeAn, Nothing, SendeNachricht, SendeNachricht.Length * 2 + 2)
    End Function
End Class
