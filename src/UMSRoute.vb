''' <summary>
''' Message route of one subscriber. MsgBridge hands every message of a registered type to Add on its
''' receive thread; Add queues it and raises UMSArrived, whose handler takes it with Fetch.
''' </summary>
Public Class UMSRoute

    Private UMSTypeArr As New ArrayList
    Private MsgQueue As New Queue

    Public Event UMSArrived(ByVal UMSType As Integer)

    Public Sub RegisterUMSType(ByVal UMSType As Integer)
        SyncLock UMSTypeArr
            If Not UMSTypeArr.Contains(UMSType) Then UMSTypeArr.Add(UMSType)
        End SyncLock
    End Sub

    ''' <summary>Gives 1 when UMSType is registered on this route, else 0.</summary>
    Public Function ExistsUMSType(ByVal UMSType As Integer) As Integer
        SyncLock UMSTypeArr
            Return IIf(UMSTypeArr.Contains(UMSType), 1, 0)
        End SyncLock
    End Function

    Public Sub Add(ByVal UMSType As Integer, ByVal Msg() As Byte)
        SyncLock MsgQueue
            MsgQueue.Enqueue(Msg)
        End SyncLock
        RaiseEvent UMSArrived(UMSType)
    End Sub

    ''' <summary>Takes the oldest queued message, or Nothing when none is queued.</summary>
    Public Function Fetch() As Byte()
        SyncLock MsgQueue
            If MsgQueue.Count = 0 Then Return Nothing
            Return CType(MsgQueue.Dequeue(), Byte())
        End SyncLock
    End Function

End Class
