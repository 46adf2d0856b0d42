''' <summary>
''' Channel kind of a compTCP in MsgBridge: TypeTCP selects the header-sized ReceiveLoop, any other
''' value the 512-byte ReceiveLoop_MF.
''' </summary>
Public Enum DataChannelTypes
    TypeTCP = 1
    TypeUDP = 2
End Enum

''' <summary>
''' Message codes MsgBridge names. DispatchMsg queues no reply node for these two.
''' </summary>
Public Enum TAA_MessageTypes
    LogIn1501 = 1501
    HeartBeat = 9499
End Enum
