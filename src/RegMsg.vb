''' <summary>
''' Request and reply codes of the spot-price download (old protocol: reply = request + 100).
''' </summary>
Public Module RegMsg

    Public Enum eMessageType
        GetSpotPriceReq = 1417
        GetSpotPrice = 1517
    End Enum

    ''' <summary>Reply codes a download waits for.</summary>
    Public Enum eReqName
        GetSpotPrice = 1517
    End Enum

End Module
