' Downloads start-of-day reference and trading data when the download form is first shown, one
' request after another, and writes the spot-price reply to a text file. The Shown handler runs
' each download routine in a fixed order and calls the matching Fill routine straight after its
' list is fetched. It then reads the alert settings and enables Continue. The spot download
' registers a route, dispatches a request and waits for the form's Tag to turn into a byte array;
' saveSpot then unpacks the fixed-width records into pipe-separated lines.
Imports System.Text
Imports Utility.Utility
Imports System.Threading
Imports System.Net.Sockets
Imports Utility
Imports Utility.RegMsg
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports VB = Microsoft.VisualBasic


Imports Microsoft.VisualBasic


Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created anew by each spot download and kept in the bridge's route register only while that
    ''' request is outstanding.
    ''' </summary>
    Public WithEvents UMSRouteObj As UMSRoute

    Private Sub frmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmDownload_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim alertclsobj As New Utility.AlertMainClass
        Dim alertsettingsclsobj As New Utility.AlertMainSettingsClass

        PictureBox1.Visible = True

        TickSign = ChrW(252) '"ü"

        lblMOD.Text = MsgOftheDay

        Call Resetlbls()

        ' Each Fill call follows the download for the same kind of list, so underlying, product
        ' and contract lists are in place before the client, watch and order downloads run.
        DL_ULList()
        Call Utility.FillUnderlyingArr()

        DL_ProductList()
        Call Utility.FillProdArr()

        DL_ContractList()
        Call Utility.FillSeriesArr()

        Call Utility.FillInstClientArr()
        Call Utility.FillMktWatchArr()

        DL_PendOrd_New()
        DL_PendSLOrd()
        DL_Trades_New()

        DL_MktBBO_L2Feed(0, "")
        DL_RetOrd_New()
        DL_RetSLOrd()

        DL_News()
        DL_Spot()
        DL_SupportingInformation()
        DL_ClientCategoryDetails()


        DL_ClientList()


        alertsettingsclsobj.ReadSettings()
        alertclsobj = alertsettingsclsobj.AltDet(0)
        ' Only the first comma-separated field of the first alert entry's FailoverAction is
        ' checked; "Y" sets the square-off flag and any other value clears it.
        gSquareOffFlag = IIf(alertclsobj.FailoverAction.Split(CChar(","))(0) = "Y", True, False)

        Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Success, "Download Complete!")

        aBeep(1500, 500)


        PictureBox1.Visible = False
        ' Continue becomes usable only after every download above has returned.
        btnContinue.Enabled = True
        btnContinue.Focus()
    End Sub
    Private Sub DL_Spot()

        Dim SendMsg() As Byte                                       ' Message
        Dim bDataSent As Integer                                    ' Data sent
        Dim RetDataArray(-1) As Byte
        Dim TempDataArray() As Byte = Nothing                                    ' Receive buffer array
        Dim RcvDataCount As Integer
        Dim DataAvailableFlag As Boolean
        Dim PktCount As Integer

        UMSRouteObj = New UMSRoute
        CurrReq = eReqName.GetSpotPrice
        UMSRouteObj.RegisterUMSType(7505) ' The end marker of the reply id in CurrReq ends the wait.

        ' Temporary hook to a container
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        Label12.ForeColor = System.Drawing.Color.Gold
        lblSpot.BackColor = System.Drawing.Color.Yellow
        lblSpot.Refresh()

        ' Send message. 
        SendMsg = GetSendArr(RegMsg.eMessageType.GetSpotPriceReq)
        ' A Button in Tag means no reply yet; the wait loop treats Tag becoming a byte array as a
        ' newly arrived packet.
        Me.Tag = New System.Windows.Forms.Button()    ' Dummy Sender
        ' Cleared so bytes left from an earlier request are not picked up after the wait loop.
        ReDim SocketRcvArr(-1)
        bDataSent = Init.NIML_MsgBridge.DispatchMsg(SendMsg, eMessageType.GetSpotPriceReq, eReqName.GetSpotPrice, Me, False, True)

        ' DispatchMsg returns the byte count sent; only a full send enters the wait, and a short
        ' send is reported as a transmission error.
        If bDataSent = SendMsg.Length Then
            Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Get Spot Price Query Sent, Waiting for Reply !")
            ExitFlag = False
            DataAvailableFlag = False

            ' The loop ends when the reply's end marker arrives or the accumulated bytes total exactly
            ' 72. DoEvents keeps the message pump running so the reply can be delivered meanwhile.
            Do Until ExitFlag = True

                If Me.Tag.GetType().IsArray Then
                    TempDataArray = CType(Me.Tag, Byte())    ' Create a local copy before the main thread re-enters and change the data
                    ' Tag is reset right after copying so the same packet is not appended again on
                    ' the next pass.
                    Me.Tag = New System.Windows.Forms.Button()
                    If Not DataAvailableFlag Then
                        ReDim Preserve RetDataArray(TempDataArray.GetLength(0) - 1)
                        Array.Copy(TempDataArray, 0, RetDataArray, 0, TempDataArray.GetLength(0))
                    Else
                        ' Appends the new packet to the end: with 72 bytes held and 40 arriving,
                        ' the array grows to 112 and the new bytes land at index 72.
                        ReDim Preserve RetDataArray(RetDataArray.GetLength(0) + TempDataArray.GetLength(0) - 1)
                        Array.Copy(TempDataArray, 0, RetDataArray, RetDataArray.GetLength(0) - TempDataArray.GetLength(0), TempDataArray.GetLength(0))
                    End If

                    DataAvailableFlag = True

                    If RetDataArray.GetLength(0) = 72 Then
                        ExitFlag = True
                    End If
                End If
                    Application.DoEvents()
            Loop

            ' The bytes gathered in the loop are replaced by SocketRcvArr, so everything below
            ' works on that shared buffer.
            RetDataArray = SocketRcvArr

            DataAvailableFlag = IIf(RetDataArray.Length = 0, False, True)

            Init.NIML_MsgBridge.RemoveMsgNode(eReqName.GetSpotPrice)

            If DataAvailableFlag Then
                ' Records are saved only when the reply's status is Success; any other status
                ' saves an empty array instead.
                If UpdateFBStatus(lblReplyImage, lblReplyText, RetDataArray) = Init.eFBStatus.eFBStatus_Success Then
                    If DataAvailableFlag Then
                        Call saveSpot(RetDataArray)
                    End If
                    lblSpot.BackColor = System.Drawing.Color.GreenYellow
                    lblSpot.Text = TickSign
                    lblSpot.Refresh()
                Else
                    lblSpot.BackColor = System.Drawing.Color.Red
                    lblSpot.Refresh()
                    ReDim RetDataArray(-1)
                    Call saveSpot(RetDataArray)
                End If
            Else
                ' For processing packets with no records
                lblSpot.BackColor = System.Drawing.Color.GreenYellow
                lblSpot.Text = TickSign
                lblSpot.Refresh()
                ' An empty reply still rewrites SPOTPRICE.TXT through saveSpot, so a file from an
                ' earlier run is overwritten.
                ReDim RetDataArray(-1)
                Call saveSpot(RetDataArray)
            End If
        Else
            lblSpot.BackColor = System.Drawing.Color.Red
            lblSpot.Refresh()
            Call UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        Label12.ForeColor = System.Drawing.Color.WhiteSmoke
        ' Unregistering the route and refilling the spot array happen on every path, including a
        ' failed send.
        Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
        Call Utility.FillSpotPriceArr()
    End Sub
    
    ''' <summary>
    ''' Turns the reply into one pipe-separated line per record and overwrites SPOTPRICE.TXT.
    ''' Records start after a 72-byte header and are 56 bytes each, seven to a packet. Each line
    ''' holds spot, contract, the first 10 characters of the date, an 8-space timestamp, the
    ''' sequence number and the update type.
    ''' </summary>
    Private Sub saveSpot(ByRef ReplyArr() As Byte)
        Dim i, iRecCount, TempIndex, ReplyIndex As Integer
        Dim RecordStr As String = ""

        ' The record count is read by GetDLRows from offset 68 of the header.
        iRecCount = GetDLRows(ReplyArr, 68)

        ReplyIndex = 72
        For ReplyCount As Integer = 1 To iRecCount
            i = 0
            TempIndex = 0

            ' Field offsets are relative to the record start: number at +4 (4 bytes), type at +8,
            ' date at +12 (5), spot at +17 (8) and contract at +25 (31), ending exactly at 56.
            RecordStr = RecordStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ReplyIndex + 17, 8)) & "|" 'Spot
            RecordStr = RecordStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ReplyIndex + 25, 31)) & "|" 'contractnumber
            RecordStr = RecordStr & Mid(GetDateStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ReplyIndex + 12, 5)), 1, 10) & "|" 'UpdateDateTime
            RecordStr = RecordStr & Space(8) & "|" 'Timestamp
            RecordStr = RecordStr & GetNumber(ReplyArr, ReplyIndex + 4, 4).ToString & "|" 'FieldSenquenceNumber
            RecordStr = RecordStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ReplyIndex + 8, 1)) & vbCrLf 'Updatetype
           
            ReplyIndex = ReplyIndex + 56
            ' After every seventh record the index jumps to the next packet: after record 7 it
            ' becomes RepPacketSize + 72. The division is exact because ReplyCount is a multiple
            ' of 7 here.
            If ReplyCount Mod 7 = 0 Then
                ReplyIndex = (ReplyCount / 7) * RepPacketSize + 72
            End If
        Next

        ' False overwrites the file, so only the latest download's records remain.
        My.Computer.FileSystem.WriteAllText(PathStr & "\SPOTPRICE.TXT", RecordStr, False)
    End Sub
   
End Class
