' Holds the state and naming helpers shared by this partial class: the system arguments and
' transaction used by the listing code, the view name TABLE_NAME, and a mapping from a member's
' name to the view column it stands for. GetPropertysFieldName accepts only the member names it
' lists and rejects any other, while ToString and TableName report the type name and the view
' name.
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.ComponentModel.DataAnnotations

<DataContract> _
Partial Public Class vw_PartPalletAllocation

#Region "class variables."
    ''' <summary>
    ''' Set only by the constructor; ListAsDataTable passes both fields to its command and execution
    ''' helpers.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Used as the table for every FilterArguments filter except PalletIndicators, and as the
    ''' substring ListAsDataTable replaces when the originals view is selected.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PartPalletAllocation"

#End Region

    ''' <summary>
    ''' Maps a member name to its view column by exact match: most names map to themselves, while
    ''' PackId, PalletTypeId and PackrunId map to PackID, PalletTypeID and PackrunID. Any other
    ''' name, such as TableName, throws NotSupportedException naming the member, so a new column
    ''' needs a Case here as well as a FieldNames constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return "PalletId"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "GradeCode"
                Return "GradeCode"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "PalletTypeCode"
                Return "PalletTypeCode"
            Case "MixedMaterial"
                Return "MixedMaterial"
            Case "PackId"
                Return "PackID"
            Case "Weight"
                Return "Weight"
            Case "InwardsProduct"
                Return "InwardsProduct"
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            Case "PlantingId"
                Return "PlantingId"
            Case "BatchId"
                Return "BatchId"
            Case "ProduceId"
                Return "ProduceId"
            Case "VarietyId"
                Return "VarietyId"
            Case "GradeId"
                Return "GradeId"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "PalletTypeId"
                Return "PalletTypeID"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "PackrunId"
                Return "PackrunID"
            Case "FacilityId"
                Return "FacilityId"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "FillByWeight"
                Return "FillByWeight"
            Case "PackNumber"
                Return "PackNumber"
            Case "Quantity"
                Return "Quantity"
            Case "BatchCode"
                Return "BatchCode"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "GrowingMethodId"
                Return "GrowingMethodId"
            Case "BatchCount"
                Return "BatchCount"

            Case Else
                Throw New NotSupportedException(("Using the property '" _
                                + (m.Name + "' in filter expressions is not supported.")))
        End Select
    End Function


    ''' <summary>
    ''' Returns the runtime type's name, vw_PartPalletAllocation for this class, rather than any row
    ''' data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#Region "Class property declarations."


    ''' <summary>
    ''' Always returns TABLE_NAME, even after ListAsDataTable has queried the originals view
    ''' instead.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region
End Class

#Region "object initialisation."

#End Region
