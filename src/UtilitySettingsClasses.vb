' Keeps several groups of settings in XML files under PathStr and adds a custom selection painter
' for FarPoint Spread grids. MarketWatchSettings writes its MWDet list. DefaultSettings,
' AlertSettingsGrid and AlertMainSettingsClass each hold an ArrayList of plain string records with
' read, write, add, delete and lookup methods. Each change reloads the list from disk, changes it
' in memory and rewrites the whole file. Readers rebuild the list in a single forward pass. They
' start a new record at each element whose name has a known prefix and fill fields from the child
' elements that follow.
Imports System
Imports System.IO
Imports System.IO.Compression
Imports FarPoint.Win.Spread
Imports System.Xml
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Partial Module Utility
    Partial Public Class MarketWatchSettings
        ''' <summary>
        ''' Serialises every MWClass in MWDet to FileNameStr under a MarketWatch root, one
        ''' MW&lt;i&gt; element per entry in list order. Each field becomes a child element whose
        ''' text comes from XmlWriter.WriteValue for that field's type.
        ''' </summary>
        Public Function WriteSettings() As Boolean
            Dim settings As New XmlWriterSettings()
            ' Indent puts each element on its own line. NewLineOnAttributes changes nothing here,
            ' because this writer emits no attributes.
            settings.Indent = True
            settings.NewLineOnAttributes = True
            Dim i As Integer
            Dim MWd As MWClass
            Dim w As XmlWriter
            ' XmlWriter.Create with a path creates or truncates the file, so the previous contents
            ' are gone as soon as this line runs.
            w = XmlWriter.Create(FileNameStr, settings)
            w.WriteStartElement("MarketWatch")
            ' An empty MWDet still produces a file, holding only an empty MarketWatch root.
            For i = 0 To MWDet.Count - 1
                MWd = CType(MWDet.Item(i), MWClass)
                ' The index suffix makes each wrapper name distinct, for example the third entry
                ' is written as MW2.
                w.WriteStartElement("MW" & i.ToString())
                w.WriteStartElement("Name")
                w.WriteValue(MWd.Name)
                w.WriteEndElement()
                w.WriteStartElement("FROZENCOLS")
                w.WriteValue(MWd.FROZENCOLS)
                w.WriteEndElement()
                w.WriteStartElement("ZOOMLEVEL")
                w.WriteValue(MWd.ZOOMLEVEL)
                w.WriteEndElement()
                w.WriteStartElement("HEAD_ROW_FG_BG")
                w.WriteValue(MWd.HEAD_ROW_FG_BG)
                w.WriteEndElement()
                w.WriteStartElement("NOR_ROW_FG_BG_ODD")
                w.WriteValue(MWd.NOR_ROW_FG_BG_ODD)
                w.WriteEndElement()
                w.WriteStartElement("NOR_ROW_FG_BG_EVEN")
                w.WriteValue(MWd.NOR_ROW_FG_BG_EVEN)
                w.WriteEndElement()
                w.WriteStartElement("SEL_ROW_FG_BG")
                w.WriteValue(MWd.SEL_ROW_FG_BG)
                w.WriteEndElement()
                w.WriteStartElement("FONT")
                w.WriteValue(MWd.FONT)
                w.WriteEndElement()
                w.WriteStartElement("IS_DEFAULT")
                w.WriteValue(MWd.IS_DEFAULT)
                w.WriteEndElement()
                w.WriteStartElement("BLANK_LINE_PRODUCT")
                w.WriteValue(MWd.BLANK_LINE_PRODUCT)
                w.WriteEndElement()
                w.WriteStartElement("SEL_SERIES")
                w.WriteValue(MWd.SEL_SERIES)
                w.WriteEndElement()
                w.WriteStartElement("SEL_COLUMNS")
                w.WriteValue(MWd.SEL_COLUMNS)
                w.WriteEndElement()

                ' The per-entry data fields follow the layout fields inside the same MW<i>
                ' element. The order here is the order in the file.
                w.WriteStartElement("TokenNo")
                w.WriteValue(MWd.TokenNo)
                w.WriteEndElement()
                w.WriteStartElement("ContractCode")
                w.WriteValue(MWd.ContractCode)
                w.WriteEndElement()
                w.WriteStartElement("SettlementType")
                w.WriteValue(MWd.SettlementType)
                w.WriteEndElement()
                w.WriteStartElement("Quota")
                w.WriteValue(MWd.Quota)
                w.WriteEndElement()
                w.WriteStartElement("DealType")
                w.WriteValue(MWd.DealType)
                w.WriteEndElement()
                w.WriteStartElement("DeliveryCenter")
                w.WriteValue(MWd.DeliveryCenter)
                w.WriteEndElement()
                w.WriteStartElement("BuyPrice")
                w.WriteValue(MWd.BuyPrice)
                w.WriteEndElement()
                w.WriteStartElement("BuyQty")
                w.WriteValue(MWd.BuyQty)
                w.WriteEndElement()
                w.WriteStartElement("SellPrice")
                w.WriteValue(MWd.SellPrice)
                w.WriteEndElement()
                w.WriteStartElement("SellQty")
                w.WriteValue(MWd.SellQty)
                w.WriteEndElement()
                w.WriteStartElement("LastTrdPrice")
                w.WriteValue(MWd.LastTrdPrice)
                w.WriteEndElement()
                w.WriteStartElement("ClosePrice")
                w.WriteValue(MWd.ClosePrice)
                w.WriteEndElement()
                w.WriteStartElement("DeviationPerc")
                w.WriteValue(MWd.DeviationPerc)
                w.WriteEndElement()
                w.WriteStartElement("VolTraded")
                w.WriteValue(MWd.VolTraded)
                w.WriteEndElement()
                w.WriteStartElement("ValTraded")
                w.WriteValue(MWd.ValTraded)
                w.WriteEndElement()
                w.WriteStartElement("AvgTrdPrice")
                w.WriteValue(MWd.AvgTrdPrice)
                w.WriteEndElement()
                w.WriteStartElement("HighPrice")
                w.WriteValue(MWd.HighPrice)
                w.WriteEndElement()
                w.WriteStartElement("LowPrice")
                w.WriteValue(MWd.LowPrice)
                w.WriteEndElement()
                w.WriteStartElement("ProductCode")
                w.WriteValue(MWd.ProductCode)
                w.WriteEndElement()
                w.WriteStartElement("ISIN")
                w.WriteValue(MWd.ISIN)
                w.WriteEndElement()
                w.WriteStartElement("UnderlyingCode")
                w.WriteValue(MWd.UnderlyingCode)
                w.WriteEndElement()
                w.WriteStartElement("UnderlyingValue")
                w.WriteValue(MWd.UnderlyingValue)
                w.WriteEndElement()
                w.WriteStartElement("ContractName")
                w.WriteValue(MWd.ContractName)
                w.WriteEndElement()
                w.WriteStartElement("PQF")
                w.WriteValue(MWd.PQF)
                w.WriteEndElement()
                w.WriteStartElement("TradingUnit")
                w.WriteValue(MWd.TradingUnit)
                w.WriteEndElement()
                w.WriteStartElement("LotSize")
                w.WriteValue(MWd.LotSize)
                w.WriteEndElement()
                w.WriteStartElement("Multiplier")
                w.WriteValue(MWd.Multiplier)
                w.WriteEndElement()
                w.WriteStartElement("ContractId")
                w.WriteValue(MWd.ContractId)
                w.WriteEndElement()
                w.WriteStartElement("SortStr1")
                w.WriteValue(MWd.SortStr1)
                w.WriteEndElement()
                w.WriteStartElement("SortStr2")
                w.WriteValue(MWd.SortStr2)
                w.WriteEndElement()
                w.WriteStartElement("SortStr3")
                w.WriteValue(MWd.SortStr3)
                w.WriteEndElement()
                w.WriteStartElement("SortStr4")
                w.WriteValue(MWd.SortStr4)
                w.WriteEndElement()

                ' Closes the MW<i> wrapper. Without it the next entry would nest inside this one.
                w.WriteEndElement()
            Next
            w.WriteEndElement()
            ' Flush and Close push the buffered text to disk and release the file handle. Until
            ' then the file may be incomplete.
            w.Flush()
            w.Close()
            w = Nothing
            ' Always returns True. A failure surfaces only as an exception from the writer.
            WriteSettings = True
        End Function
    End Class
    ''' <summary>
    ''' Plain record for one default parameter. ParameterTag is the key that DefaultSettings matches
    ''' on in lookups and deletes.
    ''' </summary>
    Public Class Def_Setting
        Public ParameterTag As String
        Public Category As String
        Public Parameter_Name As String
        Public DefVal_ProdServer As String
        Public DefVal_TestServer As String

        ''' <summary>
        ''' Starting every field at an empty string means a record with unset fields still writes
        ''' one empty element per field, and tag comparisons never meet Nothing.
        ''' </summary>
        Public Sub New()
            ParameterTag = ""
            Category = ""
            Parameter_Name = ""
            DefVal_ProdServer = ""
            DefVal_TestServer = ""
        End Sub
    End Class
    ''' <summary>
    ''' Stores Def_Setting records in DefSet.xml under a Default_Set root that carries an
    ''' Environment attribute. Each public call reloads the file before acting.
    ''' </summary>
    Public Class DefaultSettings

        ''' <summary>
        ''' Built once in the constructor, so a later change to PathStr does not move this file.
        ''' </summary>
        Private FNameStr As String
        ''' <summary>
        ''' Set from the root's Environment attribute on each successful ReadSettings. It keeps its
        ''' old value when the file is absent.
        ''' </summary>
        Public tmpEnvType As String
        ''' <summary>
        ''' In-memory list of Def_Setting. ReadSettings replaces its contents whenever the file
        ''' exists.
        ''' </summary>
        Public DefDet As ArrayList

        Public Sub New()
            FNameStr = PathStr & "\DefSet.xml"
            DefDet = New ArrayList
        End Sub
        ''' <summary>
        ''' Returns the record whose ParameterTag equals tmpName, or Nothing when none matches. The
        ''' list is refreshed from disk first.
        ''' </summary>
        Public Function GetElementByName(ByVal tmpName As String) As Def_Setting
            Dim i As Integer
            Dim tmpWind As Def_Setting

            GetElementByName = Nothing
            ReadSettings()
            ' The loop does not stop at a match, so the last match wins. With tag X at positions 0
            ' and 3, the record at 3 is returned.
            For i = 0 To DefDet.Count - 1
                If CType(DefDet.Item(i), Def_Setting).ParameterTag = tmpName Then
                    tmpWind = CType(DefDet.Item(i), Def_Setting)
                    GetElementByName = tmpWind
                End If
            Next
        End Function
        ''' <summary>
        ''' Appends tmpMW to the freshly loaded list and rewrites the file. It returns True in every
        ''' path that does not throw.
        ''' </summary>
        Public Function AddElement(ByVal tmpMW As Def_Setting) As Boolean
            If File.Exists(FNameStr) Then
                ReadSettings()
            End If
            ' No check for an existing ParameterTag, so adding a tag twice stores two records.
            ' DeleElement then removes the earlier one and GetElementByName returns the later one.
            DefDet.Add(tmpMW)
            WriteSettings()
            AddElement = True
        End Function
        ''' <summary>
        ''' Removes the first record whose ParameterTag matches tmpmw's tag, then rewrites the file.
        ''' </summary>
        Public Function DeleElement(ByVal tmpmw As Def_Setting) As Boolean
            Dim i As Integer
            Dim tmpKey As Integer = -1

            ReadSettings()
            ' Exit For stops at the first match, so only one of several records with the same tag
            ' is removed per call.
            For i = 0 To DefDet.Count - 1
                If CType(DefDet.Item(i), Def_Setting).ParameterTag = tmpmw.ParameterTag Then
                    tmpKey = i
                    Exit For
                End If
            Next
            ' -1 marks "no match". The file is rewritten either way, which also refreshes the
            ' Environment attribute from ServerType.
            If tmpKey <> -1 Then
                DefDet.RemoveAt(tmpKey)
            End If
            WriteSettings()
            DeleElement = True
        End Function
        ''' <summary>
        ''' Rebuilds DefDet and tmpEnvType from DefSet.xml when it exists. Otherwise it leaves both
        ''' untouched and still returns True.
        ''' </summary>
        Public Function ReadSettings() As Boolean
            Dim settings As New XmlReaderSettings()
            ' Comments are skipped, but whitespace is not. Line breaks between elements arrive as
            ' nodes, and the loop's Case Else passes over them.
            settings.IgnoreComments = True
            If File.Exists(FNameStr) Then
                Dim reader As XmlReader
                reader = XmlReader.Create(FNameStr, settings)
                Try
                    Dim tmpWind As Def_Setting = Nothing
                    ' The three reads step over the XML declaration and the line break that the
                    ' indenting writer places before the root. That lands on Default_Set so its
                    ' attribute can be read.
                    reader.Read()
                    reader.Read()
                    reader.Read()
                    ' GetAttribute looks only at the current node. If the third node is not the
                    ' root carrying Environment, it returns Nothing and ToString throws.
                    tmpEnvType = reader.GetAttribute("Environment").ToString()
                    ' The list is cleared only after the attribute read succeeds, so a failure
                    ' before this point keeps the previous in-memory list.
                    DefDet.Clear()
                    Dim IsOnNextNode As Boolean = False
                    ' When the previous pass consumed a field, the reader already sits on the
                    ' following node. The OrElse then skips Read so that node is not passed over.
                    While IsOnNextNode OrElse reader.Read()
                        IsOnNextNode = False
                        If reader.NodeType <> XmlNodeType.EndElement Then
                            ' Only the first seven characters are compared. Def_Set12 gives
                            ' Def_Set and starts a record, while the root Default_Set gives
                            ' Default and does not.
                            If reader.NodeType = XmlNodeType.Element And Left(reader.LocalName, 7) = "Def_Set" Then
                                tmpWind = New Def_Setting
                                DefDet.Add(tmpWind)
                            End If
                            ' Nodes before the first Def_Set element are ignored, because there is
                            ' no record yet to fill.
                            If Not IsNothing(tmpWind) Then
                                ' ReadElementString leaves the reader on the node after the end tag,
                                ' and the loop takes that node next without another Read, so the
                                ' fields need no whitespace between them.
                                IsOnNextNode = True
                                ' A field name fills the current record. Any other node, including
                                ' the Def_Set wrapper and whitespace, takes Case Else, and the
                                ' next Read moves into or past it.
                                Select Case reader.LocalName
                                    Case "ParameterTag"
                                        tmpWind.ParameterTag = reader.ReadElementString
                                    Case "Category"
                                        tmpWind.Category = reader.ReadElementString
                                    Case "Parameter_Name"
                                        tmpWind.Parameter_Name = reader.ReadElementString
                                    Case "DefVal_ProdServer"
                                        tmpWind.DefVal_ProdServer = reader.ReadElementString
                                    Case "DefVal_TestServer"
                                        tmpWind.DefVal_TestServer = reader.ReadElementString
                                    Case Else
                                        IsOnNextNode = False
                                End Select
                            End If
                        End If
                    End While
                Finally
                    ' Closing in Finally releases the file even when parsing throws. Without it,
                    ' the next WriteSettings could fail to open the file.
                    reader.Close()
                End Try
            End If
            ReadSettings = True
        End Function

        ''' <summary>
        ''' Overwrites DefSet.xml with every record in DefDet, in list order, under a Default_Set
        ''' root.
        ''' </summary>
        Public Function WriteSettings() As Boolean
            Dim settings As New XmlWriterSettings
            settings.Indent = True
            settings.NewLineOnAttributes = True
            Dim i As Integer
            Dim lst As Def_Setting
            Dim w As XmlWriter
            w = XmlWriter.Create(FNameStr, settings)
            w.WriteStartElement("Default_Set")
            ' The attribute is written from ServerType, not tmpEnvType. A read followed by a write
            ' therefore stores the current ServerType whatever the file held before.
            w.WriteAttributeString("Environment", CStr(ServerType))
            For i = 0 To DefDet.Count - 1
                lst = CType(DefDet.Item(i), Def_Setting)
                ' The numeric suffix is rewritten from the list position on each save. The reader
                ' checks only the prefix, so gaps left by a delete are harmless.
                w.WriteStartElement("Def_Set" + i.ToString)
                w.WriteStartElement("ParameterTag")
                w.WriteValue(lst.ParameterTag)
                w.WriteEndElement()
                w.WriteStartElement("Category")
                w.WriteValue(lst.Category)
                w.WriteEndElement()
                w.WriteStartElement("Parameter_Name")
                w.WriteValue(lst.Parameter_Name)
                w.WriteEndElement()
                w.WriteStartElement("DefVal_ProdServer")
                w.WriteValue(lst.DefVal_ProdServer)
                w.WriteEndElement()
                w.WriteStartElement("DefVal_TestServer")
                w.WriteValue(lst.DefVal_TestServer)
                w.WriteEndElement()
                ' Closes the Def_Set<i> wrapper before the next record starts.
                w.WriteEndElement()
            Next
            w.WriteEndElement()
            w.Flush()
            w.Close()
            w = Nothing
            WriteSettings = True
        End Function
    End Class
    '<----------------Settings for AlerGrid Start------------------>
    Public Class AlertGrid_Settings
        ''' <summary>
        ''' Key field. AlertSettingsGrid looks up, deletes and replaces entries by comparing this
        ''' value.
        ''' </summary>
        Public ProductName As String
        Public DefAlertTicker As String
        ''' <summary>
        ''' Every field is kept as text. Nothing is converted between the file and this object.
        ''' </summary>
        Public ChkLTPL As String
        Public LTPL As String
        Public ChkLTPM As String
        Public LTPM As String
        Public ChkQtyM As String
        Public QtyM As String
        Public ChkValM As String
        Public ValM As String
        Public ChkPriceM As String
        Public PriceM As String
        ''' <summary>
        ''' Empty strings stand in for unset fields, so each record always writes all twelve
        ''' elements.
        ''' </summary>
        Public Sub New()
            ProductName = ""
            DefAlertTicker = ""
            ChkLTPL = ""
            LTPL = ""
            ChkLTPM = ""
            LTPM = ""
            ChkQtyM = ""
            QtyM = ""
            ChkValM = ""
            ValM = ""
            ChkPriceM = ""
            PriceM = ""
        End Sub
    End Class

    ''' <summary>
    ''' Stores AlertGrid_Settings records in AlertGridSet.xml, one Alt_Grd&lt;i&gt; element each,
    ''' keyed by ProductName. It uses the same reload, change and rewrite cycle as DefaultSettings.
    ''' </summary>
    Public Class AlertSettingsGrid
        Private FNameStr As String
        Public DefDet As ArrayList

        Public Sub New()
            ' Fixed when the object is created, from the PathStr value at that moment.
            FNameStr = PathStr & "\AlertGridSet.xml"
            DefDet = New ArrayList
        End Sub
        ''' <summary>
        ''' Returns the last record whose ProductName equals tmpName after reloading, or Nothing
        ''' when none matches.
        ''' </summary>
        Public Function GetElementByName(ByVal tmpName As String) As AlertGrid_Settings
            Dim i As Integer
            Dim tmpWind As AlertGrid_Settings

            GetElementByName = Nothing
            ReadSettings()
            For i = 0 To DefDet.Count - 1
                If CType(DefDet.Item(i), AlertGrid_Settings).ProductName = tmpName Then
                    tmpWind = CType(DefDet.Item(i), AlertGrid_Settings)
                    GetElementByName = tmpWind
                End If
            Next
        End Function
        ''' <summary>
        ''' Appends without checking for an existing ProductName and rewrites the whole file.
        ''' </summary>
        Public Function AddElement(ByVal tmpMW As AlertGrid_Settings) As Boolean
            If File.Exists(FNameStr) Then
                ReadSettings()
            End If
            DefDet.Add(tmpMW)
            WriteSettings()
            AddElement = True
        End Function
        ''' <summary>
        ''' Replaces by product: the first stored record with the same ProductName is removed and
        ''' tmpMW is appended at the end. With A, B, C stored, setting B leaves A, C, B. Each step
        ''' reads and rewrites the file, so the file is rewritten twice.
        ''' </summary>
        Public Function SetElement(ByVal tmpMW As AlertGrid_Settings) As Boolean
            DeleElement(tmpMW)
            AddElement(tmpMW)
            SetElement = True
        End Function
        ''' <summary>
        ''' Removes at most one record, the first whose ProductName matches. The file is rewritten
        ''' even when nothing matched.
        ''' </summary>
        Public Function DeleElement(ByVal tmpmw As AlertGrid_Settings) As Boolean
            Dim i As Integer
            Dim tmpKey As Integer = -1

            ReadSettings()
            For i = 0 To DefDet.Count - 1
                If CType(DefDet.Item(i), AlertGrid_Settings).ProductName = tmpmw.ProductName Then
                    tmpKey = i
                    Exit For
                End If
            Next
            If tmpKey <> -1 Then
                DefDet.RemoveAt(tmpKey)
            End If
            WriteSettings()
            DeleElement = True
        End Function
        ''' <summary>
        ''' Same single-pass reader as DefaultSettings, but the root carries no attribute, so the
        ''' loop starts directly at the first node.
        ''' </summary>
        Public Function ReadSettings() As Boolean
            Dim settings As New XmlReaderSettings()
            settings.IgnoreComments = True
            If File.Exists(FNameStr) Then
                Dim reader As XmlReader
                reader = XmlReader.Create(FNameStr, settings)
                Try
                    Dim tmpWind As AlertGrid_Settings = Nothing
                    DefDet.Clear()
                    Dim IsOnNextNode As Boolean = False
                    While IsOnNextNode OrElse reader.Read()
                        IsOnNextNode = False
                        If reader.NodeType <> XmlNodeType.EndElement Then
                            ' The seven-character prefix matches Alt_Grd0, Alt_Grd15 and so on.
                            ' The root Alert_Grd gives Alert_G and is skipped.
                            If reader.NodeType = XmlNodeType.Element And Left(reader.LocalName, 7) = "Alt_Grd" Then
                                tmpWind = New AlertGrid_Settings
                                DefDet.Add(tmpWind)
                            End If
                            If Not IsNothing(tmpWind) Then
                                ' As in DefaultSettings, the node after a field is taken without
                                ' another Read.
                                IsOnNextNode = True
                                Select Case reader.LocalName
                                    Case "ProductName"
                                        tmpWind.ProductName = reader.ReadElementString
                                    Case "DefAlertTicker"
                                        tmpWind.DefAlertTicker = reader.ReadElementString
                                    Case "ChkLTPL"
                                        tmpWind.ChkLTPL = reader.ReadElementString
                                    Case "LTPL"
                                        tmpWind.LTPL = reader.ReadElementString
                                    Case "ChkLTPM"
                                        tmpWind.ChkLTPM = reader.ReadElementString
                                    Case "LTPM"
                                        tmpWind.LTPM = reader.ReadElementString
                                    Case "ChkQtyM"
                                        tmpWind.ChkQtyM = reader.ReadElementString
                                    Case "QtyM"
                                        tmpWind.QtyM = reader.ReadElementString
                                    Case "ChkValM"
                                        tmpWind.ChkValM = reader.ReadElementString
                                    Case "ValM"
                                        tmpWind.ValM = reader.ReadElementString
                                    Case "ChkPriceM"
                                        tmpWind.ChkPriceM = reader.ReadElementString
                                    Case "PriceM"
                                        tmpWind.PriceM = reader.ReadElementString
                                    Case Else
                                        IsOnNextNode = False
                                End Select
                            End If
                        End If
                    End While
                Finally
                    ' The reader is closed in Finally so a parse error does not hold the file
                    ' open.
                    reader.Close()
                End Try
            End If
            ' Returns True both when the file was read and when it was absent.
            ReadSettings = True
        End Function

        ''' <summary>
        ''' Overwrites AlertGridSet.xml with DefDet in list order. An empty list leaves only the
        ''' Alert_Grd root.
        ''' </summary>
        Public Function WriteSettings() As Boolean
            Dim settings As New XmlWriterSettings
            settings.Indent = True
            settings.NewLineOnAttributes = True
            Dim i As Integer
            Dim lst As AlertGrid_Settings
            Dim w As XmlWriter
            w = XmlWriter.Create(FNameStr, settings)
            w.WriteStartElement("Alert_Grd")
            For i = 0 To DefDet.Count - 1
                lst = CType(DefDet.Item(i), AlertGrid_Settings)
                ' Suffixes follow the current list position, so the numbering is always continuous
                ' after a save.
                w.WriteStartElement("Alt_Grd" + i.ToString)
                w.WriteStartElement("ProductName")
                w.WriteValue(lst.ProductName)
                w.WriteEndElement()
                w.WriteStartElement("DefAlertTicker")
                w.WriteValue(lst.DefAlertTicker)
                w.WriteEndElement()
                w.WriteStartElement("ChkLTPL")
                w.WriteValue(lst.ChkLTPL)
                w.WriteEndElement()
                w.WriteStartElement("LTPL")
                w.WriteValue(lst.LTPL)
                w.WriteEndElement()
                w.WriteStartElement("ChkLTPM")
                w.WriteValue(lst.ChkLTPM)
                w.WriteEndElement()
                w.WriteStartElement("LTPM")
                w.WriteValue(lst.LTPM)
                w.WriteEndElement()
                w.WriteStartElement("ChkQtyM")
                w.WriteValue(lst.ChkQtyM)
                w.WriteEndElement()
                w.WriteStartElement("QtyM")
                w.WriteValue(lst.QtyM)
                w.WriteEndElement()
                w.WriteStartElement("ChkValM")
                w.WriteValue(lst.ChkValM)
                w.WriteEndElement()
                w.WriteStartElement("ValM")
                w.WriteValue(lst.ValM)
                w.WriteEndElement()
                w.WriteStartElement("ChkPriceM")
                w.WriteValue(lst.ChkPriceM)
                w.WriteEndElement()
                w.WriteStartElement("PriceM")
                w.WriteValue(lst.PriceM)
                w.WriteEndElement()
                w.WriteEndElement()
            Next
            w.WriteEndElement()
            w.Flush()
            w.Close()
            w = Nothing
            WriteSettings = True
        End Function
    End Class
    '<----------------Settings for AlerGrid End------------------>
    ''<----------------Settings for AlertMain Start------------------>
    Public Class AlertMainClass
        ''' <summary>
        ''' AlertMainSettingsClass.DeleElement picks its entry by this field being non-empty.
        ''' </summary>
        Public Confirmation As String
        Public DefaultValue As String
        Public OrderSubmitKey As String
        Public Quantity As String
        Public FlatFileDelimiters As String
        Public TrendRelatedTo As String
        Public BuyColor As String
        Public CurrencyFormat As String
        Public AltSetFlag As String
        Public FailoverAction As String
        Public SpreadAttemptOnce As String
        ''' <summary>
        ''' All eleven fields start empty, so a fresh object writes empty elements rather than
        ''' failing on Nothing.
        ''' </summary>
        Public Sub New()
            Confirmation = ""
            DefaultValue = ""
            OrderSubmitKey = ""
            Quantity = ""
            FlatFileDelimiters = ""
            TrendRelatedTo = ""
            BuyColor = ""
            CurrencyFormat = ""
            AltSetFlag = ""
            FailoverAction = ""
            SpreadAttemptOnce = ""
        End Sub
    End Class

    ''' <summary>
    ''' Stores AlertMainClass entries in AlertMainSet.xml under an AlertMain root, one Al&lt;i&gt;
    ''' element each. It uses the same reload, change and rewrite cycle as the other stores.
    ''' </summary>
    Public Class AlertMainSettingsClass
        Private FileNameStr As String
        Public AltDet As ArrayList
        Public Sub New()
            ' Path fixed at construction from PathStr.
            FileNameStr = PathStr & "\AlertMainSet.xml"
            AltDet = New ArrayList
        End Sub
        ''' <summary>
        ''' Reloads when the file exists, appends tmpMW and rewrites the file.
        ''' </summary>
        Public Function AddElement(ByVal tmpMW As AlertMainClass) As Boolean
            If File.Exists(FileNameStr) Then
                ReadSettings()
            End If
            AltDet.Add(tmpMW)
            WriteSettings()
            AddElement = True
        End Function
        ''' <summary>
        ''' Delete then add. After a reload, AltDet holds at most one entry, so the file ends up
        ''' with the new values as the last Al&lt;i&gt;. As the reader merges every Al&lt;i&gt;,
        ''' those values win on the next load.
        ''' </summary>
        Public Function SetElement(ByVal tmpMW As AlertMainClass) As Boolean
            DeleElement(tmpMW)
            AddElement(tmpMW)
            SetElement = True
        End Function
        ''' <summary>
        ''' Reloads, removes the first entry whose own Confirmation is non-empty and rewrites the
        ''' file. Entries are not compared with tmpmw.
        ''' </summary>
        Public Function DeleElement(ByVal tmpmw As AlertMainClass) As Boolean
            Dim i As Integer
            Dim tmpKey As Integer = -1
            ReadSettings()
            For i = 0 To AltDet.Count - 1
                ' An entry stored with an empty Confirmation is never selected, so it stays in the
                ' file alongside anything added after it.
                If CType(AltDet.Item(i), AlertMainClass).Confirmation <> "" Then
                    tmpKey = i
                    Exit For
                End If
            Next
            If tmpKey <> -1 Then
                AltDet.RemoveAt(tmpKey)
            End If
            WriteSettings()
            DeleElement = True
        End Function
        ''' <summary>
        ''' Rebuilds AltDet from AlertMainSet.xml when it exists. Otherwise AltDet is left as it
        ''' was.
        ''' </summary>
        Public Function ReadSettings() As Boolean
            Dim settings As New XmlReaderSettings()
            settings.IgnoreComments = True
            If File.Exists(FileNameStr) Then
                Dim reader As XmlReader
                reader = XmlReader.Create(FileNameStr, settings)
                Try
                    Dim tmpWind As AlertMainClass = Nothing
                    AltDet.Clear()
                    Dim IsOnNextNode As Boolean = False
                    While IsOnNextNode OrElse reader.Read()
                        IsOnNextNode = False
                        If reader.NodeType <> XmlNodeType.EndElement Then
                            ' Only three characters are compared. The root AlertMain gives Ale and
                            ' starts the single entry, while Al0 gives Al0 and does not. Fields
                            ' from every Al<i> therefore fill that one object, and a later Al1
                            ' overwrites values read from Al0.
                            If reader.NodeType = XmlNodeType.Element And Left(reader.LocalName, 3) = "Ale" Then
                                tmpWind = New AlertMainClass
                                AltDet.Add(tmpWind)
                            End If
                            If Not IsNothing(tmpWind) Then
                                ' As in the other readers, the node after a field is taken without
                                ' another Read.
                                IsOnNextNode = True
                                Select Case reader.LocalName
                                    Case "Confirmation"
                                        tmpWind.Confirmation = reader.ReadElementString
                                    Case "DefaultValue"
                                        tmpWind.DefaultValue = reader.ReadElementString
                                    Case "OrderSubmitKey"
                                        tmpWind.OrderSubmitKey = reader.ReadElementString
                                    Case "Quantity"
                                        tmpWind.Quantity = reader.ReadElementString
                                    Case "FlatFileDelimiters"
                                        tmpWind.FlatFileDelimiters = reader.ReadElementString
                                    Case "TrendRelatedTo"
                                        tmpWind.TrendRelatedTo = reader.ReadElementString
                                    Case "BuyColor"
                                        tmpWind.BuyColor = reader.ReadElementString
                                    Case "CurrencyFormat"
                                        tmpWind.CurrencyFormat = reader.ReadElementString
                                    Case "AltSetFlag"
                                        tmpWind.AltSetFlag = reader.ReadElementString
                                    Case "FailoverAction"
                                        tmpWind.FailoverAction = reader.ReadElementString
                                    Case "SpreadAttemptOnce"
                                        tmpWind.SpreadAttemptOnce = reader.ReadElementString
                                    Case Else
                                        IsOnNextNode = False
                                End Select
                            End If
                        End If
                    End While
                Finally
                    ' Closing in Finally frees the file for the next write even after a parse
                    ' error.
                    reader.Close()
                End Try
            End If
            ReadSettings = True
        End Function

        ''' <summary>
        ''' Overwrites AlertMainSet.xml with every entry in AltDet in list order.
        ''' </summary>
        Public Function WriteSettings() As Boolean
            Dim settings As New XmlWriterSettings
            settings.Indent = True
            settings.NewLineOnAttributes = True
            Dim i As Integer
            Dim lst As AlertMainClass
            Dim w As XmlWriter
            w = XmlWriter.Create(FileNameStr, settings)
            w.WriteStartElement("AlertMain")
            For i = 0 To AltDet.Count - 1
                lst = CType(AltDet.Item(i), AlertMainClass)
                ' Two entries are written as Al0 and Al1. The reader folds both into one object.
                w.WriteStartElement("Al" + i.ToString)
                w.WriteStartElement("Confirmation")
                w.WriteValue(lst.Confirmation)
                w.WriteEndElement()
                w.WriteStartElement("DefaultValue")
                w.WriteValue(lst.DefaultValue)
                w.WriteEndElement()
                w.WriteStartElement("OrderSubmitKey")
                w.WriteValue(lst.OrderSubmitKey)
                w.WriteEndElement()
                w.WriteStartElement("Quantity")
                w.WriteValue(lst.Quantity)
                w.WriteEndElement()
                w.WriteStartElement("FlatFileDelimiters")
                w.WriteValue(lst.FlatFileDelimiters)
                w.WriteEndElement()
                w.WriteStartElement("TrendRelatedTo")
                w.WriteValue(lst.TrendRelatedTo)
                w.WriteEndElement()
                w.WriteStartElement("BuyColor")
                w.WriteValue(lst.BuyColor)
                w.WriteEndElement()
                w.WriteStartElement("CurrencyFormat")
                w.WriteValue(lst.CurrencyFormat)
                w.WriteEndElement()
                w.WriteStartElement("AltSetFlag")
                w.WriteValue(lst.AltSetFlag)
                w.WriteEndElement()
                w.WriteStartElement("FailoverAction")
                w.WriteValue(lst.FailoverAction)
                w.WriteEndElement()
                w.WriteStartElement("SpreadAttemptOnce")
                w.WriteValue(lst.SpreadAttemptOnce)
                w.WriteEndElement()
                w.WriteEndElement()
            Next
            w.WriteEndElement()
            w.Flush()
            w.Close()
            w = Nothing
            WriteSettings = True

        End Function
    End Class

    ''<----------------Settings for AlertMain End------------------>
End Module

''' <summary>
''' Paints the selected cell range in a FarPoint Spread sheet: a translucent darkening fill with a
''' white bar along the top and bottom edges.
''' </summary>
Public Class SelectionRenderer
    Implements ISelectionRenderer

    ''' <summary>
    ''' Spread calls this with the pixel bounds of the selection. Drawing uses only the given
    ''' Graphics and needs no state between calls.
    ''' </summary>
    Sub PaintSelection(ByVal g As System.Drawing.Graphics, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) Implements FarPoint.Win.Spread.ISelectionRenderer.PaintSelection
        ' Fill in the area with a translucent color. 
        Dim br As New SolidBrush(Color.FromArgb(100, SystemColors.ControlDark))
        ' An alpha of 100 out of 255 blends the ControlDark colour with the cells beneath, so
        ' their contents stay readable.
        g.FillRectangle(br, x, y, width, height)
        ' The brush is created on every call, so it is disposed here. The shared Brushes.White
        ' used below is not.
        br.Dispose()
        ' Draw a white 2-pixel tall solid line at the top and bottom. 
        g.FillRectangle(Brushes.White, x, y, width, 2)
        ' The bottom bar starts two pixels above the lower edge. For y 10 and height 20 it covers
        ' rows 28 and 29, inside the selection.
        g.FillRectangle(Brushes.White, x, y + height - 2, width, 2)
    End Sub

End Class
