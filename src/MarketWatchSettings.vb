Imports System.Xml

Partial Module Utility
    Partial Public Class MWClass
        ''' <summary>
        ''' Every value is kept as text exactly as read from the XML or passed to SetVal; nothing in
        ''' this class parses or checks it, so numbers, flags and colours are interpreted by
        ''' whichever code reads the fields.
        ''' </summary>
        Public Name As String
        Public FROZENCOLS As String
        Public ZOOMLEVEL As String
        Public HEAD_ROW_FG_BG As String
        Public NOR_ROW_FG_BG_ODD As String
        Public NOR_ROW_FG_BG_EVEN As String
        Public SEL_ROW_FG_BG As String
        Public FONT As String
        ''' <summary>
        ''' GetDefElement treats an entry as the default only when this is exactly "Y".
        ''' </summary>
        Public IS_DEFAULT As String
        Public BLANK_LINE_PRODUCT As String
        Public SEL_SERIES As String
        Public SEL_COLUMNS As String
        Public TokenNo As String
        Public ContractCode As String
        Public SettlementType As String
        Public Quota As String
        Public DealType As String
        Public DeliveryCenter As String
        ''' <summary>
        ''' Several fields share one declaration but each still has its own key in SetVal and its
        ''' own element name in ReadSettings.
        ''' </summary>
        Public BuyPrice, BuyQty, SellPrice, SellQty, LastTrdPrice, ClosePrice, DeviationPerc, VolTraded, ValTraded, AvgTrdPrice, HighPrice, LowPrice As String
        Public ProductCode As String
        Public ISIN As String
        Public UnderlyingCode As String
        Public UnderlyingValue As String
        Public ContractName As String
        Public PQF As String
        Public TradingUnit As String
        Public LotSize As String
        Public Multiplier As String
        Public ContractId As String
        Public SortStr1 As String
        Public SortStr2 As String
        Public SortStr3 As String
        Public SortStr4 As String

        ''' <summary>
        ''' Copies Val into the field whose key equals KeyStr. A key that matches no case changes
        ''' nothing, and the result is True either way, so a caller cannot use it to spot an unknown
        ''' key.
        ''' </summary>
        Public Function SetVal(ByVal KeyStr As String, ByVal Val As String) As Boolean
            Select Case KeyStr
                Case "Name"
                    Name = Val
                Case "FROZENCOLS"
                    FROZENCOLS = Val
                Case "ZOOMLEVEL"
                    ZOOMLEVEL = Val
                Case "HEAD_ROW_FG_BG"
                    HEAD_ROW_FG_BG = Val
                Case "NOR_ROW_FG_BG_ODD"
                    NOR_ROW_FG_BG_ODD = Val
                Case "NOR_ROW_FG_BG_EVEN"
                    NOR_ROW_FG_BG_EVEN = Val
                Case "SEL_ROW_FG_BG"
                    SEL_ROW_FG_BG = Val
                ' The key for this field is written "Font", while ReadSettings fills the same
                ' field from an element named "FONT".
                Case "Font"
                    FONT = Val
                Case "IS_DEFAULT"
                    IS_DEFAULT = Val
                Case "BLANK_LINE_PRODUCT"
                    BLANK_LINE_PRODUCT = Val
                Case "SEL_SERIES"
                    SEL_SERIES = Val
                Case "SEL_COLUMNS"
                    SEL_COLUMNS = Val
                Case "TokenNo"
                    TokenNo = Val
                Case "ContractCode"
                    ContractCode = Val
                Case "SettlementType"
                    SettlementType = Val
                Case "Quota"
                    Quota = Val
                Case "DealType"
                    DealType = Val
                Case "DeliveryCenter"
                    DeliveryCenter = Val
                Case "BuyPrice"
                    BuyPrice = Val
                Case "BuyQty"
                    BuyQty = Val
                Case "SellPrice"
                    SellPrice = Val
                Case "SellQty"
                    SellQty = Val
                Case "LastTrdPrice"
                    LastTrdPrice = Val
                Case "ClosePrice"
                    ClosePrice = Val
                Case "DeviationPerc"
                    DeviationPerc = Val
                Case "VolTraded"
                    VolTraded = Val
                Case "ValTraded"
                    ValTraded = Val
                Case "AvgTrdPrice"
                    AvgTrdPrice = Val
                Case "HighPrice"
                    HighPrice = Val
                Case "LowPrice"
                    LowPrice = Val
                Case "ProductCode"
                    ProductCode = Val
                Case "ISIN"
                    ISIN = Val
                Case "UnderlyingCode"
                    UnderlyingCode = Val
                Case "UnderlyingValue"
                    UnderlyingValue = Val
                Case "ContractName"
                    ContractName = Val
                Case "PQF"
                    PQF = Val
                Case "TradingUnit"
                    TradingUnit = Val
                Case "LotSize"
                    LotSize = Val
                Case "Multiplier"
                    Multiplier = Val
                Case "ContractId"
                    ContractId = Val
                Case "SortStr1"
                    SortStr1 = Val
                Case "SortStr2"
                    SortStr2 = Val
                Case "SortStr3"
                    SortStr3 = Val
                Case "SortStr4"
                    SortStr4 = Val
            End Select
            Return True
        End Function
    End Class

    Partial Public Class MarketWatchSettings
        ''' <summary>
        ''' Built once, when the object is created, from Init.PathStr; every existence check and
        ''' read below uses this path.
        ''' </summary>
        Private FileNameStr As String = Init.PathStr & "\MWConfig.xml"
        ''' <summary>
        ''' Holds MWClass objects, each cast back with DirectCast. ReadSettings clears and refills
        ''' it, so an entry kept from an earlier call is not the object in the list after the next
        ''' reload.
        ''' </summary>
        Public MWDet As New ArrayList

        ''' <summary>
        ''' Reloads the file, then scans the whole list without stopping early, so if several
        ''' entries share tmpName the last one wins. Returns Nothing when none matches. If the file
        ''' is missing, the scan covers whatever MWDet already holds.
        ''' </summary>
        Public Function GetElementByName(ByVal tmpName As String) As MWClass
            Dim i As Integer
            Dim tmpDefAu As MWClass = Nothing
            ReadSettings()
            For i = 0 To MWDet.Count - 1
                If DirectCast(MWDet(i), Utility.MWClass).Name = tmpName Then
                    tmpDefAu = DirectCast(MWDet(i), Utility.MWClass)
                End If
            Next
            Return tmpDefAu
        End Function
        ''' <summary>
        ''' Same pattern as GetElementByName: after a reload, the last entry whose IS_DEFAULT is "Y"
        ''' is returned, or Nothing if there is none.
        ''' </summary>
        Public Function GetDefElement() As MWClass
            Dim i As Integer
            Dim tmpDefAu As MWClass = Nothing
            ReadSettings()
            For i = 0 To MWDet.Count - 1
                If DirectCast(MWDet(i), Utility.MWClass).IS_DEFAULT = "Y" Then
                    tmpDefAu = DirectCast(MWDet(i), Utility.MWClass)
                End If
            Next
            Return tmpDefAu
        End Function
        ''' <summary>
        ''' Reloads only when the file exists, so the first add before any file is written appends
        ''' to the current in-memory list. The Name is not checked, so adding the same name twice
        ''' stores two entries; SetElement is the way to replace one.
        ''' </summary>
        Public Function AddElement(ByVal tmpMW As MWClass) As Boolean
            If System.IO.File.Exists(FileNameStr) Then
                ReadSettings()
            End If
            MWDet.Add(tmpMW)
            WriteSettings()
            Return True
        End Function

        ''' <summary>
        ''' Replaces by name: the first entry with the same Name is removed and tmpMW is appended,
        ''' so the updated entry moves to the end of the list and of the file. Each of the two calls
        ''' reloads and writes the file, so it is written twice.
        ''' </summary>
        Public Function SetElement(ByVal tmpMW As MWClass) As Boolean
            DeleElement(tmpMW)
            AddElement(tmpMW)
            Return True
        End Function
        ''' <summary>
        ''' Removes at most one entry, the first whose Name equals tmpmw.Name, comparing nothing
        ''' else, and writes the file even when no entry matched.
        ''' </summary>
        Public Function DeleElement(ByVal tmpmw As MWClass) As Boolean
            Dim i As Integer
            Dim CurEle As Integer = -1
            ReadSettings()
            'check whether the element is there in the list or not
            For i = 0 To MWDet.Count - 1
                If DirectCast(MWDet(i), Utility.MWClass).Name = tmpmw.Name Then
                    CurEle = i
                    Exit For
                End If
            Next
            ' CurEle stays -1 when no name matched, and the list is then written back unchanged.
            If CurEle <> -1 Then
                MWDet.RemoveAt(CurEle)
            End If
            WriteSettings()
            Return True
        End Function

        ''' <summary>
        ''' Rebuilds MWDet in one forward pass of an XmlReader. Each element whose local name begins
        ''' with MW starts a new entry, and any later element named after a field is stored into the
        ''' most recently started entry, however it is nested. When the file is missing, MWDet is
        ''' left as it was and True is returned. An XML error propagates after the reader is closed,
        ''' leaving MWDet partly filled.
        ''' </summary>
        Public Function ReadSettings() As Boolean
            Dim xmlText As XmlReader
            Dim s As XmlReaderSettings = New XmlReaderSettings
            s.IgnoreComments = True

            If System.IO.File.Exists(FileNameStr) Then
                xmlText = XmlReader.Create(FileNameStr, s)
                Try
                    Dim tmpMW As MWClass = Nothing
                    Dim IsOnNextNode As Boolean = False
                    ' Cleared only after the reader has opened the file, so a missing or
                    ' unopenable file leaves the previous list in place.
                    MWDet.Clear()
                    ' IsOnNextNode is True when ReadElementString has already moved the reader
                    ' onto the following node, and OrElse then skips Read so that node is not
                    ' passed over. Example: with <Name>A</Name><FONT>B</FONT>, reading Name leaves
                    ' the reader on FONT's start tag, which the next pass handles directly.
                    While IsOnNextNode OrElse xmlText.Read()
                        ' Reset before the end-tag check so that Continue While leads to a real
                        ' Read; if it stayed True, the loop would keep landing on the same end
                        ' tag.
                        IsOnNextNode = False
                        If xmlText.NodeType = XmlNodeType.EndElement Then
                            Continue While
                        End If
                        ' The MW element itself then falls through to the Select Case below,
                        ' matches no field and lands in Case Else, so the reader moves on into its
                        ' children.
                        If xmlText.NodeType = XmlNodeType.Element And Left(xmlText.LocalName, 2) = "MW" Then
                            tmpMW = New MWClass
                            MWDet.Add(tmpMW)
                        End If
                        ' Until the first MW element is met nothing is stored, so field elements
                        ' outside any entry are skipped.
                        If tmpMW IsNot Nothing Then
                            IsOnNextNode = True
                            ' Names are matched exactly as written, so "FONT" is expected in
                            ' capitals. A repeated field element within one entry overwrites the
                            ' earlier value. ReadElementString only accepts an element with simple
                            ' text content and throws if it has child elements.
                            Select Case xmlText.LocalName
                                Case "Name"
                                    ' ReadElementString consumes the element through its end tag, so
                                    ' the reader is already on the node after it and the loop handles
                                    ' that node without calling Read again.
                                    tmpMW.Name = xmlText.ReadElementString
                                Case "FROZENCOLS"
                                    tmpMW.FROZENCOLS = xmlText.ReadElementString
                                Case "ZOOMLEVEL"
                                    tmpMW.ZOOMLEVEL = xmlText.ReadElementString
                                Case "HEAD_ROW_FG_BG"
                                    tmpMW.HEAD_ROW_FG_BG = xmlText.ReadElementString
                                Case "NOR_ROW_FG_BG_ODD"
                                    tmpMW.NOR_ROW_FG_BG_ODD = xmlText.ReadElementString
                                Case "NOR_ROW_FG_BG_EVEN"
                                    tmpMW.NOR_ROW_FG_BG_EVEN = xmlText.ReadElementString
                                Case "SEL_ROW_FG_BG"
                                    tmpMW.SEL_ROW_FG_BG = xmlText.ReadElementString
                                Case "FONT"
                                    tmpMW.FONT = xmlText.ReadElementString
                                Case "IS_DEFAULT"
                                    tmpMW.IS_DEFAULT = xmlText.ReadElementString
                                Case "BLANK_LINE_PRODUCT"
                                    tmpMW.BLANK_LINE_PRODUCT = xmlText.ReadElementString
                                Case "SEL_SERIES"
                                    tmpMW.SEL_SERIES = xmlText.ReadElementString
                                Case "SEL_COLUMNS"
                                    tmpMW.SEL_COLUMNS = xmlText.ReadElementString
                                Case "TokenNo"
                                    tmpMW.TokenNo = xmlText.ReadElementString
                                Case "ContractCode"
                                    tmpMW.ContractCode = xmlText.ReadElementString
                                Case "SettlementType"
                                    tmpMW.SettlementType = xmlText.ReadElementString
                                Case "Quota"
                                    tmpMW.Quota = xmlText.ReadElementString
                                Case "DealType"
                                    tmpMW.DealType = xmlText.ReadElementString
                                Case "DeliveryCenter"
                                    tmpMW.DeliveryCenter = xmlText.ReadElementString
                                Case "BuyPrice"
                                    tmpMW.BuyPrice = xmlText.ReadElementString
                                Case "BuyQty"
                                    tmpMW.BuyQty = xmlText.ReadElementString
                                Case "SellPrice"
                                    tmpMW.SellPrice = xmlText.ReadElementString
                                Case "SellQty"
                                    tmpMW.SellQty = xmlText.ReadElementString
                                Case "LastTrdPrice"
                                    tmpMW.LastTrdPrice = xmlText.ReadElementString
                                Case "ClosePrice"
                                    tmpMW.ClosePrice = xmlText.ReadElementString
                                Case "DeviationPerc"
                                    tmpMW.DeviationPerc = xmlText.ReadElementString
                                Case "VolTraded"
                                    tmpMW.VolTraded = xmlText.ReadElementString
                                Case "ValTraded"
                                    tmpMW.ValTraded = xmlText.ReadElementString
                                Case "AvgTrdPrice"
                                    tmpMW.AvgTrdPrice = xmlText.ReadElementString
                                Case "HighPrice"
                                    tmpMW.HighPrice = xmlText.ReadElementString
                                Case "LowPrice"
                                    tmpMW.LowPrice = xmlText.ReadElementString
                                Case "ProductCode"
                                    tmpMW.ProductCode = xmlText.ReadElementString
                                Case "ISIN"
                                    tmpMW.ISIN = xmlText.ReadElementString
                                Case "UnderlyingCode"
                                    tmpMW.UnderlyingCode = xmlText.ReadElementString
                                Case "UnderlyingValue"
                                    tmpMW.UnderlyingValue = xmlText.ReadElementString
                                Case "ContractName"
                                    tmpMW.ContractName = xmlText.ReadElementString
                                Case "PQF"
                                    tmpMW.PQF = xmlText.ReadElementString
                                Case "TradingUnit"
                                    tmpMW.TradingUnit = xmlText.ReadElementString
                                Case "LotSize"
                                    tmpMW.LotSize = xmlText.ReadElementString
                                Case "Multiplier"
                                    tmpMW.Multiplier = xmlText.ReadElementString
                                Case "ContractId"
                                    tmpMW.ContractId = xmlText.ReadElementString
                                Case "SortStr1"
                                    tmpMW.SortStr1 = xmlText.ReadElementString
                                Case "SortStr2"
                                    tmpMW.SortStr2 = xmlText.ReadElementString
                                Case "SortStr3"
                                    tmpMW.SortStr3 = xmlText.ReadElementString
                                Case "SortStr4"
                                    tmpMW.SortStr4 = xmlText.ReadElementString
                                ' Any other node (the MW element, whitespace, text or an unknown
                                ' element) is not consumed, so the flag returns to False and the
                                ' loop calls Read. For an unknown element this steps into its
                                ' children, so field elements nested inside it are still picked
                                ' up.
                                Case Else
                                    IsOnNextNode = False
                            End Select
                        End If
                    End While
                Finally
                    ' Closing in Finally releases the file handle even when reading fails, before
                    ' AddElement or DeleElement go on to WriteSettings.
                    xmlText.Close()
                End Try
            End If
            Return True
        End Function
    End Class
End Module
