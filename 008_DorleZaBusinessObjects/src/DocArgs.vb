' Holds two Object-typed settings, with enums listing the numeric codes for declaration and
' grower-code types.
Imports Newtonsoft.Json

Public Class DOCArgs
    Public Enum DeclerationOfIntentType
        Generic = 1
    End Enum

    Public Enum GrowerCodeType
        Hpin = 1
        SupplierModuleAlias = 2
    End Enum

    Property AdditionalDeclaration As Object
    Property GrowerCodeTypeId As Object
End Class
