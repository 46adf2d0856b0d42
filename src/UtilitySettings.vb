Partial Module Utility
    ''' <summary>
    ''' Loads DefSet.xml into the server and identity settings. The Environment attribute gives
    ''' ServerType; each tag holds a production and a test value: HOST1 the central trading server's
    ''' address, URL1 its name (looked up at log-on), PORT1 the port allocator's port, TMID and TRID
    ''' the default trading-member and trader ids, WEBURL the Important Links host and ALO the idle
    ''' minutes before the workstation locks, 0 = never (both for the current environment). Tags the
    ''' file lacks keep their built-in values.
    ''' </summary>
    Public Sub ReadDefTagSetXMLFile()
        Dim DefDet As New DefaultSettings
        Dim TempItem As Def_Setting

        DefDet.ReadSettings()
        ServerType = CInt(DefDet.tmpEnvType)
        For Each TempItem In DefDet.DefDet
            Select Case TempItem.ParameterTag
                Case "HOST1"
                    NMCE_Central_Trading_Server_IP = TempItem.DefVal_ProdServer
                    TNMCE_Central_Trading_Server_IP = TempItem.DefVal_TestServer
                Case "URL1"
                    NMCE_Central_Trading_Server_URL = TempItem.DefVal_ProdServer
                    TNMCE_Central_Trading_Server_URL = TempItem.DefVal_TestServer
                Case "PORT1"
                    Port_Allocator_Port_No = CInt(TempItem.DefVal_ProdServer)
                    TPort_Allocator_Port_No = CInt(TempItem.DefVal_TestServer)
                Case "TMID"
                    Def_Trad_Mem_Id = TempItem.DefVal_ProdServer
                    TDef_Trad_Mem_Id = TempItem.DefVal_TestServer
                Case "TRID"
                    Def_Trade_Id = TempItem.DefVal_ProdServer
                    TDef_Trade_Id = TempItem.DefVal_TestServer
                Case "WEBURL"
                    gURL = IIf(ServerType = eCurrEvnt.PRODUCTION_SERVER, TempItem.DefVal_ProdServer, TempItem.DefVal_TestServer)
                Case "ALO"
                    Start.ALOTimer = Val(IIf(ServerType = eCurrEvnt.PRODUCTION_SERVER, TempItem.DefVal_ProdServer, TempItem.DefVal_TestServer))
                    Start.ALOFlag_XML = (Start.ALOTimer > 0)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Takes the order-submit key from AlertMainSet.xml, where OrderSubmitKey holds an
    ''' eOrdSubmitKey name (ENTER_ENTER, ENTER_ONLY or ALT_L). With no file or an empty value the
    ''' key set before the call stays.
    ''' </summary>
    Public Sub ReadOrdKeyFromAlertMainFile()
        Dim AltSet As New AlertMainSettingsClass

        AltSet.ReadSettings()
        If AltSet.AltDet.Count > 0 AndAlso CType(AltSet.AltDet(0), AlertMainClass).OrderSubmitKey <> "" Then
            OrdSubmitKey = [Enum].Parse(GetType(eOrdSubmitKey), CType(AltSet.AltDet(0), AlertMainClass).OrderSubmitKey)
        End If
    End Sub

    ''' <summary>
    ''' Writes MWConfig.xml with the one layout "IIBX Default", marked as the default: every column
    ''' shown, in MakeMWColArr order and width, with no colour rules and no sort.
    ''' </summary>
    Public Sub CreateIsDefXMLFile()
        Dim MW As New MWClass
        Dim MWSettingsInstance As New MarketWatchSettings
        Dim i As Integer

        MakeMWColArr()
        MW.Name = "IIBX Default"
        MW.FROZENCOLS = "0"
        MW.ZOOMLEVEL = "1"
        MW.HEAD_ROW_FG_BG = "255,255,255,0,0,128"
        MW.NOR_ROW_FG_BG_ODD = "0,0,0,255,255,255"
        MW.NOR_ROW_FG_BG_EVEN = "0,0,0,240,240,240"
        MW.SEL_ROW_FG_BG = "255,255,255,0,120,215"
        MW.FONT = "Arial,Regular,9"
        MW.IS_DEFAULT = "Y"
        MW.BLANK_LINE_PRODUCT = "N"
        MW.SEL_SERIES = ""
        MW.SEL_COLUMNS = ""
        For i = 0 To MWColArr.Length - 1
            ' The reader drops the last two characters for the name and takes the last as shown.
            MW.SEL_COLUMNS &= IIf(i = 0, "", ",") & MWColArr(i).ColName & ":1"
            MW.SetVal(MWColArr(i).ColName, NoColorRuleStr(MWColArr(i).ColWidth))
        Next
        MW.SortStr1 = ""
        MW.SortStr2 = ""
        MW.SortStr3 = ""
        MW.SortStr4 = ""
        MWSettingsInstance.AddElement(MW)
    End Sub

    ''' <summary>A market watch column's colour element with no rule: black on white, the given width.</summary>
    Public Function NoColorRuleStr(ByVal ColWidth As Integer) As String
        Return ",,0,0,0,0,0,0,0,0,0,255,255,255,255,255,255,255,255,255," & ColWidth & ",N"
    End Function

    ''' <summary>Loads the per-product alert settings of AlertGridSet.xml into AlertSetArr.</summary>
    Public Sub ReadAlertSetToArr()
        Dim AlertGrid As New AlertSettingsGrid

        AlertGrid.ReadSettings()
        Init.AlertSetArr = AlertGrid.DefDet.ToArray(GetType(AlertGrid_Settings))
    End Sub
End Module
