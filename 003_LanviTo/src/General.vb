Option Strict Off
Option Explicit On

Namespace General
    ''' <summary>
    ''' Item kinds as the desktop item list reports them (IORItemRet.ortype), so a stored ortype
    ''' compares straight against these names.
    ''' </summary>
    Public Enum TypeCode
        ''' <summary>
        ''' Each value is the interop library's own ENORItemRet number rather than a count from
        ''' zero, so a cast from ortype gives the same-named member; the order of lines does not
        ''' matter, but the right-hand sides must stay as they are.
        ''' </summary>
        ItemServiceRet = Interop.QBFC16.ENORItemRet.orirItemServiceRet
        ItemInventoryRet = Interop.QBFC16.ENORItemRet.orirItemInventoryRet
        ItemOtherChargeRet = Interop.QBFC16.ENORItemRet.orirItemOtherChargeRet
        ItemNonInventoryRet = Interop.QBFC16.ENORItemRet.orirItemNonInventoryRet
        ItemInventoryAssemblyRet = Interop.QBFC16.ENORItemRet.orirItemInventoryAssemblyRet
        ItemFixedAssetRet = Interop.QBFC16.ENORItemRet.orirItemFixedAssetRet
        ItemSubtotalRet = Interop.QBFC16.ENORItemRet.orirItemSubtotalRet
        ItemDiscountRet = Interop.QBFC16.ENORItemRet.orirItemDiscountRet
        ItemPaymentRet = Interop.QBFC16.ENORItemRet.orirItemPaymentRet
        ItemSalesTaxRet = Interop.QBFC16.ENORItemRet.orirItemSalesTaxRet
        ItemSalesTaxGroupRet = Interop.QBFC16.ENORItemRet.orirItemSalesTaxGroupRet
        ''' <summary>
        ''' An ortype outside these twelve still casts to TypeCode, but ToString then gives only its
        ''' number.
        ''' </summary>
        ItemGroupRet = Interop.QBFC16.ENORItemRet.orirItemGroupRet
    End Enum
End Namespace
