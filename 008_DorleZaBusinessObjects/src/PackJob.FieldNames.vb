' Defines the PackJob table's column names as string constants, a fixed SELECT over all of them,
' and a filter-arguments type that turns two Boolean settings into table-qualified filter entries.
' FilterArguments passes PackJob.TABLE_NAME and a FieldNames constant to its base-class helpers,
' so each filter it builds is keyed by the same strings that the SELECT and ToArray use. Its
' constructor registers a default entry on DeletedDate before any property is set. The column list
' appears three times: as constants, inside OpenRecordSelect, and in ToArray. All three must be
' edited together when a column is added, renamed or removed.
Imports Torvovia.Core
Imports Torvovia.Core.Extensions

Partial Public Class PackJob
    Inherits BaseBusinessClass

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filter on the PromptForPackQuantity column. The optional arithOperator is used only by
        ''' the setter, which forwards it to SetFilter with "=" as the default. The getter ignores
        ''' it, so reading the property with any operator fetches the same stored value.
        ''' </summary>
        Public Property PromptForPackQuantity(Optional arithOperator As String = "=") As Boolean
            Get
                ' Reads the stored filter value for this table and column as a Boolean, passing no
                ' third argument to GetFilterValue, unlike the PromptForPalletType getter.
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, PackJob.FieldNames.PromptForPackQuantity)
            End Get
            Set(value As Boolean)
                ' Passes DbType.Boolean as the parameter type together with the value and the
                ' operator. For example, setting PromptForPackQuantity("<>") = True hands True and
                ' "<>" to SetFilter for this column.
                SetFilter(PackJob.TABLE_NAME, PackJob.FieldNames.PromptForPackQuantity, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern as PromptForPackQuantity for the PromptForPalletType column,
        ''' and again the operator affects only the setter.
        ''' </summary>
        Public Property PromptForPalletType(Optional arithOperator As String = "=") As Boolean
            Get
                ' Passes False as an extra argument to GetFilterValue, the only read in this type
                ' that supplies one.
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, PackJob.FieldNames.PromptForPalletType, False)
            End Get
            Set(value As Boolean)
                ' Forwards the value with DbType.Boolean and the caller's operator, or "=" when
                ' none is given.
                SetFilter(PackJob.TABLE_NAME, PackJob.FieldNames.PromptForPalletType, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each new instance starts with a base-class default parameter on PackJob's DeletedDate
        ''' column. It is added here, before any caller sets filter properties, so it is present
        ''' even in an otherwise empty filter.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(PackJob.TABLE_NAME, PackJob.FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Holds the exact column-name strings of the PackJob table so that queries and filters don't
    ''' spell them inline. Id and PackJobId both hold "PackJobID": Id is a second name for the key
    ''' column, and only PackJobId is listed in ToArray. Values keep the table's own casing, which
    ''' is not uniform ("PackJobID" and "LabelTypeID" but "GraderId" and "PalletId"), so copy a
    ''' constant rather than retyping a name.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' [PackJob].[PackJobID]
        ''' </summary>
        Public Const [Id] As String = "PackJobID"
        ''' <summary>
        ''' [PackJob].[PackJobID]
        ''' </summary>
        Public Const [PackJobId] As String = "PackJobID"
        ''' <summary>
        ''' [PackJob].[PackrunID]
        ''' </summary>
        Public Const [PackrunId] As String = "PackrunID"
        ''' <summary>
        ''' [PackJob].[ProductID]
        ''' </summary>
        Public Const [ProductId] As String = "ProductID"
        ''' <summary>
        ''' [PackJob].[OrderLineID]
        ''' </summary>
        Public Const [OrderLineId] As String = "OrderLineID"
        ''' <summary>
        ''' [PackJob].[PackedOnDate]
        ''' </summary>
        Public Const [PackedOnDate] As String = "PackedOnDate"
        ''' <summary>
        ''' [PackJob].[BestBeforeDate]
        ''' </summary>
        Public Const [BestBeforeDate] As String = "BestBeforeDate"
        ''' <summary>
        ''' [PackJob].[TargetCrates]
        ''' </summary>
        Public Const [TargetCrates] As String = "TargetCrates"
        ''' <summary>
        ''' [PackJob].[DeletedDate]
        ''' </summary>
        Public Const [DeletedDate] As String = "DeletedDate"
        ''' <summary>
        ''' [PackJob].[CreatedDateTime]
        ''' </summary>
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        ''' <summary>
        ''' [PackJob].[ConcurTimeStamp]
        ''' </summary>
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        ''' <summary>
        ''' [PackJob].[SortOrder]
        ''' </summary>
        Public Const [SortOrder] As String = "SortOrder"
        ''' <summary>
        ''' [PackJob].[LabelTypeID]
        ''' </summary>
        Public Const [LabelTypeId] As String = "LabelTypeID"
        ''' <summary>
        ''' [PackJob].[CustomLabelText]
        ''' </summary>
        Public Const [CustomLabelText] As String = "CustomLabelText"
        ''' <summary>
        ''' [PackJob].[ShowBrand]
        ''' </summary>
        Public Const [ShowBrand] As String = "ShowBrand"
        ''' <summary>
        ''' [PackJob].[ShowSize]
        ''' </summary>
        Public Const [ShowSize] As String = "ShowSize"
        ''' <summary>
        ''' [PackJob].[ShowGrower]
        ''' </summary>
        Public Const [ShowGrower] As String = "ShowGrower"
        ''' <summary>
        ''' [PackJob].[ShowGrade]
        ''' </summary>
        Public Const [ShowGrade] As String = "ShowGrade"
        ''' <summary>
        ''' [PackJob].[ShowPackType]
        ''' </summary>
        Public Const [ShowPackType] As String = "ShowPackType"
        ''' <summary>
        ''' [PackJob].[ShowColour]
        ''' </summary>
        Public Const [ShowColour] As String = "ShowColour"
        ''' <summary>
        ''' [PackJob].[EarlyColoured]
        ''' </summary>
        Public Const [EarlyColoured] As String = "EarlyColoured"
        ''' <summary>
        ''' [PackJob].[ExportShowWeightOnCountLabel]
        ''' </summary>
        Public Const [ExportShowWeightOnCountLabel] As String = "ExportShowWeightOnCountLabel"
        ''' <summary>
        ''' [PackJob].[Reprint]
        ''' </summary>
        Public Const [Reprint] As String = "Reprint"
        ''' <summary>
        ''' [PackJob].[DisplayUntilDate]
        ''' </summary>
        Public Const [DisplayUntilDate] As String = "DisplayUntilDate"
        ''' <summary>
        ''' [PackJob].[GraderId]
        ''' </summary>
        Public Const [GraderId] As String = "GraderId"
        ''' <summary>
        ''' [PackJob].[HarvestDate]
        ''' </summary>
        Public Const [HarvestDate] As String = "HarvestDate"
        ''' <summary>
        ''' [PackJob].[ICANumber]
        ''' </summary>
        Public Const [IcaNumber] As String = "ICANumber"
        ''' <summary>
        ''' [PackJob].[PalletiseModeId]
        ''' </summary>
        Public Const [PalletiseModeId] As String = "PalletiseModeId"
        ''' <summary>
        ''' [PackJob].[PalletId]
        ''' </summary>
        Public Const [PalletId] As String = "PalletId"
        ''' <summary>
        ''' [PackJob].[PalletTypeId]
        ''' </summary>
        Public Const [PalletTypeId] As String = "PalletTypeId"
        ''' <summary>
        ''' [PackJob].[RequiredPallets]
        ''' </summary>
        Public Const [RequiredPallets] As String = "RequiredPallets"
        ''' <summary>
        ''' [PackJob].[ContinuousPacking]
        ''' </summary>
        Public Const [ContinuousPacking] As String = "ContinuousPacking"
        ''' <summary>
        ''' [PackJob].[CustomerGroupId]
        ''' </summary>
        Public Const [CustomerGroupId] As String = "CustomerGroupId"
        ''' <summary>
        ''' [PackJob].[Paused]
        ''' </summary>
        Public Const [Paused] As String = "Paused"
        ''' <summary>
        ''' [PackJob].[PackjobColour]
        ''' </summary>
        Public Const [PackjobColour] As String = "PackjobColour"
        ''' <summary>
        ''' [PackJob].[UnitsPerPallet]
        ''' </summary>
        Public Const [UnitsPerPallet] As String = "UnitsPerPallet"
        ''' <summary>
        ''' [PackJob].[PalletIndicatorId]
        ''' </summary>
        Public Const [PalletIndicatorId] As String = "PalletIndicatorId"
        ''' <summary>
        ''' [PackJob].[PrintPalletCards]
        ''' </summary>
        Public Const [PrintPalletCards] As String = "PrintPalletCards"
        ''' <summary>
        ''' [PackJob].[PrintPackLabels]
        ''' </summary>
        Public Const [PrintPackLabels] As String = "PrintPackLabels"
        ''' <summary>
        ''' [PackJob].[PalletCardFormatId]
        ''' </summary>
        Public Const [PalletCardFormatId] As String = "PalletCardFormatId"
        ''' <summary>
        ''' [PackJob].[MarketId]
        ''' </summary>
        Public Const [MarketId] As String = "MarketId"
        ''' <summary>
        ''' [PackJob].[PrintInnerLabels]
        ''' </summary>
        Public Const [PrintInnerLabels] As String = "PrintInnerLabels"
        ''' <summary>
        ''' [PackJob].[InnerLabelQuantity]
        ''' </summary>
        Public Const [InnerLabelQuantity] As String = "InnerLabelQuantity"
        ''' <summary>
        ''' [PackJob].[SecondaryLabelTypeId]
        ''' </summary>
        Public Const [SecondaryLabelTypeId] As String = "SecondaryLabelTypeId"
        ''' <summary>
        ''' [PackJob].[PalletisationPalletId]
        ''' </summary>
        Public Const [PalletisationPalletId] As String = "PalletisationPalletId"
        ''' <summary>
        ''' [PackJob].[ProposedInventoryGenerated]
        ''' </summary>
        Public Const [ProposedInventoryGenerated] As String = "ProposedInventoryGenerated"
        ''' <summary>
        ''' [PackJob].[DistancePerBin]
        ''' </summary>
        Public Const [DistancePerBin] As String = "DistancePerBin"
        ''' <summary>
        ''' [PackJob].[Weight]
        ''' </summary>
        Public Const [Weight] As String = "Weight"
        ''' <summary>
        ''' [PackJob].[PromptForPackQuantity]
        ''' </summary>
        Public Const [PromptForPackQuantity] As String = "PromptForPackQuantity"
        ''' <summary>
        ''' [PackJob].[PromptForPalletType]
        ''' </summary>
        Public Const [PromptForPalletType] As String = "PromptForPalletType"

        ''' <summary>
        ''' Fixed statement reading all 49 columns of [dbo].[PackJob] in the same order that ToArray
        ''' returns them. It has no WHERE clause, so on its own it returns every row, including rows
        ''' with a DeletedDate set. A new column must be appended here and in ToArray at the same
        ''' position to keep the two lists aligned.
        ''' </summary>
        Public Const [OpenRecordSelect] As String = "SELECT  PackJobID, PackrunID, ProductID, OrderLineID, PackedOnDate, BestBeforeDate, TargetCrates, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, LabelTypeID, CustomLabelText, ShowBrand, ShowSize, ShowGrower, ShowGrade, ShowPackType, ShowColour, EarlyColoured, ExportShowWeightOnCountLabel, Reprint, DisplayUntilDate, GraderId, HarvestDate, ICANumber, PalletiseModeId, PalletId, PalletTypeId, RequiredPallets, ContinuousPacking, CustomerGroupId, Paused, PackjobColour, UnitsPerPallet, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletisationPalletId, ProposedInventoryGenerated, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[PackJob]"

        ''' <summary>
        ''' Returns the 49 distinct column names in SELECT order, leaving out the Id alias so the
        ''' key column appears once. The array literal is built anew on each call, so a caller may
        ''' change the returned array without affecting later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {[PackJobId], [PackrunId], [ProductId], [OrderLineId], [PackedOnDate], [BestBeforeDate], [TargetCrates], [DeletedDate], [CreatedDateTime], [ConcurTimeStamp], [SortOrder], [LabelTypeId], [CustomLabelText], [ShowBrand], [ShowSize], [ShowGrower], [ShowGrade], [ShowPackType], [ShowColour], [EarlyColoured], [ExportShowWeightOnCountLabel], [Reprint], [DisplayUntilDate], [GraderId], [HarvestDate], [IcaNumber], [PalletiseModeId], [PalletId], [PalletTypeId], [RequiredPallets], [ContinuousPacking], [CustomerGroupId], [Paused], [PackjobColour], [UnitsPerPallet], [PalletIndicatorId], [PrintPalletCards], [PrintPackLabels], [PalletCardFormatId], [MarketId], [PrintInnerLabels], [InnerLabelQuantity], [SecondaryLabelTypeId], [PalletisationPalletId], [ProposedInventoryGenerated], [DistancePerBin], [Weight], [PromptForPackQuantity], [PromptForPalletType]}
        End Function

    End Class

End Class
