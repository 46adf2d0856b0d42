''' <summary>
''' Spread-order monitor. MsgBridge appends to OrdReplyArr the replies to orders sent without a form,
''' which are the spread legs sent by Utility.MatchSpreadOrder; structSpreadOrd is what
''' MatchSpreadOrder fills for the order whose legs it sent.
''' </summary>
Public Class compSpreadMon

    ''' <summary>One leg of a spread order. RepCode -1 means no reply yet.</summary>
    Public Structure structSpreadLeg
        Dim MsgTag As Integer
        Dim Price As Integer
        Dim OrdType As String
        Dim TranId As Integer
        Dim SeriesId As Integer
        Dim OrderId As String
        Dim RepCode As Integer
        Dim TradQty As Integer
    End Structure

    Public Structure structSQFInfo
        Dim MsgTag As Integer
    End Structure

    Public Structure structSpreadOrd
        Dim TranId As Integer
        Dim OrdType As String
        Dim SpreadSeriesId As Integer
        Dim SpreadType As String
        Dim Qty As Integer
        Dim ProcessedFlag As Boolean
        Dim GroupId As Integer
        Dim ClientType As String
        Dim ClientCode As String
        Dim SQFFlag As Boolean
        Dim SQFInfo As structSQFInfo
        Dim NrMth As structSpreadLeg
        Dim FrMth As structSpreadLeg
    End Structure

    Public OrdReplyArr As New CirQueue(20000)

    ''' <summary>Drops the leg replies still queued; nothing is processed after this.</summary>
    Public Sub StopSpreadMon()
        OrdReplyArr.CQ_Fetch(0, False)
    End Sub

End Class
