''' <summary>
''' Describes the columns of a supplies-network billing sheet. The array holds the 22 column titles,
''' and the enum numbers those columns from 1, so each member equals its title's array index plus
''' one.
''' </summary>
Module SuppliesNetworkMod
    Public SuppliesNetworkHdrAR() As String = {"SN Invoice Number", "Bill Date", "MP Customer ID", "Customer Name", "Ship To Name", "Model Name", "Serial Number", "Third Party ID", "Asset Number", "Location", "MP Device ID", "Mono Beginning Page Count", "Mono Ending Page Count", "Mono Pages", "Mono Price Per Page", "Mono Extended Price", "Color Beginning Page Count", "Color Ending Page Count", "Color Pages", "Color Price Per Page", "Color Extended Price", "Division"}
    Enum SuppliesNetworkEn
        InvNo = 1
        DateBill
        MPCustId
        Name
        NameShipTo
        Model
        Serial
        ThirdPartyId
        AssetNo
        Location
        MPDeviceId
        MonoBeg
        MonoEnd
        MonoPages
        MonoPricePer
        MonoPriceExtended
        ColorBeg
        ColorEnd
        ColorPages
        ColorPricePer
        ColorPriceExtended
        Division
        ''' <summary>
        ''' Max equals 23, one past the last column, which makes it usable as an upper bound for
        ''' loops over the columns.
        ''' </summary>
        Max
    End Enum

End Module
