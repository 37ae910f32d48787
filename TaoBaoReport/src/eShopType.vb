''' <summary>
''' Three shop kinds with fixed values 0, 1 and 2.
''' </summary>
Public Enum eShopType
    eCommon = 0
    eWang = 1
    eWall = 2
End Enum
