''' <summary>One listing of a shop, as read from its list page and its own page.</summary>
Public Class TaoBaoItem
    Public itemid As Long
    Public title As String = ""
    Public Price As Double
    Public pricetype As String = ""
    Public remaindate As String = ""
    Public TradeUrl As String = ""
    Public url As String = ""
    Public Brand As String = ""
    Public scid As String = ""
    Public ViewCount As Long
    Public CollectionCount As Long
    Public lastUpdate As Date
    Public UpdateDate As Date
    Public kcamount As Long
    Public Huohao As String = ""
End Class

''' <summary>One sale; propertys holds one value per shop property, in the order of the property list.</summary>
Public Class TaoBaoTrade
    Public buyernick As String = ""
    Public buyernickLevel As String = ""
    Public price As Double
    Public amount As Integer
    Public tradedate As Date
    Public propertys As New List(Of String)
End Class

''' <summary>A sales property: the trade column that holds it and its display name.</summary>
Public Class ItemProperty
    Public Property fieldname As String = ""
    Public Property name As String = ""
End Class

''' <summary>A shop category (scid) and its name.</summary>
Public Class ItemCategory
    Public Property scid As String = ""
    Public Property sname As String = ""
End Class

Public Class TaoBaoShop
    Public nick As String = ""
    Public url As String = ""
    Public ItemCount As Integer
    Public TotalPrice As Double
    Public TotalPrice1 As Double
    Public lastUpdate As Date
    Public UpdateDate As Date
End Class

''' <summary>What the shop page tells of the shop.</summary>
Public Class ShopExt
    Public nick As String = ""
    Public ShopLevel As String = ""
    Public ShopType As String = ""
    Public ShopDp As Double
    Public ShopTitle As String = ""
    Public ShopCollection As Long
    Public ShopCreate As Date
    Public ShopArea As String = ""
    Public ShopServices As String = ""
End Class

Public Class CommonFunction
    ''' <summary>Today's date, for the licence expiry re-check.</summary>
    Public Shared Function GetDate() As Date
        Return Date.Today
    End Function
End Class
