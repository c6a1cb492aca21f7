''' <summary>
''' The enumerations of Enums under the class names the purchase code (PR_InvoiceD) uses for them;
''' each value is the one of Enums (a good with parts is a set of goods, type 2).
''' </summary>
Public Class ClassGeneral
    Public Enum Fix_PercentOrPrice
        Price = Enums.PR_Fix_PercentOrPrice.Price
    End Enum
End Class

Public Class ClassCommodityManagement
    Public Enum CM_Fix_GoodType1
        Part = Enums.CM_Fix_GoodType1.Product
    End Enum
End Class
