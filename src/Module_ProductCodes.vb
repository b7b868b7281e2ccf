''' <summary>
''' LicenseSpring product short code of the full product.
''' </summary>
Public Module Module_ProductCodes

    Public Const ProductCode_Full As String = "melleria-full"

End Module
