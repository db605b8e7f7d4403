Partial Class clsSendBuffer
    ''' <summary>
    ''' The request at a queue position without taking it out, or Nothing past the end. The sender
    ''' walks the queue with it to find what is in flight and what is still to send.
    ''' </summary>
    Public Function PeekAt(ByVal Index As Integer) As clsMessage
        SyncLock TXLock
            If Index < 0 Or Index >= TXReq.Length Then Return Nothing
            Return TXReq(Index)
        End SyncLock
    End Function
End Class
