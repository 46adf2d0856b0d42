''' <summary>
''' Fixed-capacity circular byte queue. The socket timers append on the UI thread while MsgBridge's
''' receive threads fetch, so every member takes the same lock.
''' </summary>
Public Class CirQueue

    Private QArr() As Byte
    Private QHead As Integer
    Private QLen As Integer
    Private QLock As New Object

    ''' <summary>
    ''' Raised when CQ_Append is given more bytes than are free; those bytes are dropped whole.
    ''' </summary>
    Public Event Err_CQ_Full()

    Public Sub New(ByVal Capacity As Integer)
        ReDim QArr(Capacity - 1)
        QHead = 0
        QLen = 0
    End Sub

    ''' <summary>
    ''' Appends the first Count bytes of Data. When they do not all fit, nothing is appended and
    ''' Err_CQ_Full is raised, so the queue never holds part of a packet.
    ''' </summary>
    Public Sub CQ_Append(ByVal Data() As Byte, ByVal Count As Integer)
        Dim FullFlag As Boolean = False
        Dim Tail, FirstPart As Integer

        If Count <= 0 Then Exit Sub
        SyncLock QLock
            If Count > QArr.Length - QLen Then
                FullFlag = True
            Else
                Tail = (QHead + QLen) Mod QArr.Length
                FirstPart = Math.Min(Count, QArr.Length - Tail)
                Array.Copy(Data, 0, QArr, Tail, FirstPart)
                If Count > FirstPart Then
                    Array.Copy(Data, FirstPart, QArr, 0, Count - FirstPart)
                End If
                QLen = QLen + Count
            End If
        End SyncLock
        If FullFlag Then RaiseEvent Err_CQ_Full()
    End Sub

    ''' <summary>
    ''' Takes NoBytes bytes from the front; 0 means everything queued, and a larger number than is
    ''' queued gives what is there. PeekOnly leaves the bytes in the queue. Returns Nothing when the
    ''' queue is empty.
    ''' </summary>
    Public Function CQ_Fetch(ByVal NoBytes As Integer, ByVal PeekOnly As Boolean) As Byte()
        Dim RetArr() As Byte
        Dim FirstPart As Integer

        SyncLock QLock
            If QLen = 0 Then Return Nothing
            If NoBytes <= 0 OrElse NoBytes > QLen Then NoBytes = QLen
            ReDim RetArr(NoBytes - 1)
            FirstPart = Math.Min(NoBytes, QArr.Length - QHead)
            Array.Copy(QArr, QHead, RetArr, 0, FirstPart)
            If NoBytes > FirstPart Then
                Array.Copy(QArr, 0, RetArr, FirstPart, NoBytes - FirstPart)
            End If
            If Not PeekOnly Then
                QHead = (QHead + NoBytes) Mod QArr.Length
                QLen = QLen - NoBytes
            End If
        End SyncLock
        Return RetArr
    End Function

    ''' <summary>Number of bytes queued.</summary>
    Public ReadOnly Property CQ_Length() As Integer
        Get
            SyncLock QLock
                Return QLen
            End SyncLock
        End Get
    End Property

End Class
