Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' Reads how GST is applied, from the application setting GSTMode.
''' </summary>
Public NotInheritable Class GSTModeHelper

    ''' <summary>
    ''' None applies no GST. Application taxes every line, Customer only the lines of customers
    ''' flagged GST applicable, and Product only the lines of products so flagged.
    ''' </summary>
    Public Enum GSTMode
        None = 0
        Application = 1
        Customer = 2
        Product = 3
        Inclusive = Application
        Forced20PCT = Application
        Normal = Customer
        ExemptPrimaryProduce = Customer
        ExemptPrimaryAndValueAdded = Product
        ItemGSTModel = Product
        Categories = Product
        Forced0PCT = None
        NoGst = None
        NeverApplyGST = None
        Disabled = None
        ExcludeGstInTotalsAndGstLinesHidden = None
        SpecificAccount = 4 ' value not given by any caller
        AllChargesGstFree = 5 ' value not given by any caller
    End Enum

    Private Sub New()
    End Sub

    Public Shared Function GetGstMode(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As DbTransaction = Nothing) As GSTMode
        Return CType(Registry.AppReg(sysArgs, transaction).GSTMode, GSTMode)
    End Function

End Class
