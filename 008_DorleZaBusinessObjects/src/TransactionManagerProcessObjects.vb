''' <summary>
''' Groups the business objects a transaction-processing run works with and makes sure they all
''' share one database transaction and one set of system arguments. The constructor only stores
''' those two values and the header; nothing else exists yet. Each business object is created on
''' first read of its property and then reused, so all reads and writes in a run share the same
''' instance and the same transaction. Bulk inserting is set up in two ordered steps:
''' InitBulkInserting builds the helper, then PopulateTransHeaderIds writes the header id into the
''' helper's pending rows. Reversing that order fails, because the second step reads the helper's
''' tables.
''' </summary>
Public Class TransactionManagerProcessObjects
    ''' <summary>
    ''' Passed unchanged into the bulk insert helper and every lazily created business object, so
    ''' they all see the same system context.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The single transaction handed to the helper and to every business object; nothing in the
    ''' class replaces it after construction, so all work done through this instance joins it.
    ''' </summary>
    Private mDbTransaction As Common.DbTransaction
    ''' <summary>
    ''' Stays Nothing until InitBulkInserting runs or the BulkInsertHelper setter assigns it.
    ''' </summary>
    Private _bulkInsertHelper As BulkInsertHelper

    ''' <summary>
    ''' Held exactly as given to the constructor and only exposed through the read-only TransHeader
    ''' property.
    ''' </summary>
    Private mTransHeader As TransHeader
    ''' <summary>
    ''' This and the other business-object fields below stay Nothing until their property is first
    ''' read; from then on the same instance is returned for the life of this object.
    ''' </summary>
    Private mInwardsBin As InwardsBin
    Private mInwardsBinLine As InwardsBinLine
    Private mInwardsReceipt As InwardsReceipt

    Private mPack As Pack
    Private mTransPack As TransPack

    Private mPallet As Pallet
    Private mInwardsReceiptPallet As InwardsReceiptPallet
    Private mInwardsReceiptPack As InwardsReceiptPack

    Private mDespatchPallet As DespatchPallet
    Private mDespatchPack As DespatchPack

    Private mCreditNote As CreditNote
    Private mCreditNoteLine As CreditNoteLine
    Private mCreditPack As CreditPack
    Private mCreditPallet As CreditPallet
    Private mDebitNote As DebitNote
    Private mDebitNoteLine As DebitNoteLine
    Private mDebitPack As DebitPack
    Private mDebitPallet As DebitPallet

    Private mOrderLine As OrderLine

    Private mReworkRunPack As ReworkRunPack
    Private mReworkRun As ReworkRun

    Private mTruckLoadPallet As TruckLoadPallet

    Private mTransPallet As TransPallet

    Private mDespatch As Despatch

    Private _packagingMaterialInventory As PackagingMaterialInventory

    Private _palletMarket As PalletMarket
    Private _palletTemperature As PalletTemperature

    Private mWriteOffPack As WriteOffPack
    Private mDeletedPack As DeletedPack

    Private mDespatchAllocatePallet As DespatchAllocatePallet
    Private mDespatchAllocatePack As DespatchAllocatePack

    ''' <summary>
    ''' Does no validation and creates no business objects or helper, so construction is cheap even
    ''' when a run only needs a few of the objects.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction, transHeader As TransHeader)
        Me.mSysArgs = sysArgs
        Me.mDbTransaction = transaction
        Me.mTransHeader = transHeader
    End Sub

    ''' <summary>
    ''' first initialisation step. Initialises the _bulkInsertHelper with the current transaction and the given options
    ''' </summary>
    Public Sub InitBulkInserting(options As BulkInsertHelper.Options)
        ' Creates a new helper each call, so a second call drops the previous helper and any rows
        ' it held are no longer reachable through BulkInsertHelper.
        Me._bulkInsertHelper = New BulkInsertHelper(Me.mSysArgs, Me.mDbTransaction, options)
    End Sub
    ''' <summary>
    ''' second step of initalisation. This step is specific to TransactionManager. step 1, InitBulkInserting needs to be run first
    ''' </summary>
    Public Function PopulateTransHeaderIds(transHeaderId As Integer) As Torvovia.Interfaces.IMethodResult
        ' Reads the helper through the property, so calling this before InitBulkInserting, or
        ' after setting the helper to Nothing, throws a NullReferenceException here.
        For Each dt As DataTable In Me.BulkInsertHelper.InsertTables
            ' Tables without a TransHeaderId column are skipped rather than treated as an error,
            ' so one helper can hold tables that do and do not reference the header.
            If dt.Columns.Contains("TransHeaderId") Then
                For Each dr As DataRow In dt.Rows
                    ' Overwrites whatever was there. For example, with one table of 3 rows and one
                    ' of 5 rows that both have the column, 8 cells get the given id, and a third
                    ' table without the column is untouched. Rows added to the tables after this
                    ' call are not stamped.
                    dr("TransHeaderId") = transHeaderId
                Next
            End If
        Next

        ' Every path that completes returns Success; failures surface as exceptions instead of a
        ' failed result.
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function


    Public ReadOnly Property TransHeader As TransHeader
        Get
            Return mTransHeader
        End Get
    End Property


    ''' <summary>
    ''' The setter lets a caller supply a helper built elsewhere, bypassing InitBulkInserting.
    ''' Nothing checks that such a helper uses mDbTransaction.
    ''' </summary>
    Public Property BulkInsertHelper As BulkInsertHelper
        Get
            Return Me._bulkInsertHelper
        End Get
        Set(value As BulkInsertHelper)
            Me._bulkInsertHelper = value
        End Set
    End Property

    Public ReadOnly Property InwardsBin As InwardsBin
        Get
            ' The first read constructs the object with the shared arguments and transaction.
            ' Later reads return that cached instance, so state the object holds persists between
            ' calls.
            If mInwardsBin Is Nothing Then mInwardsBin = New InwardsBin(Me.mSysArgs, Me.mDbTransaction)
            Return mInwardsBin
        End Get
    End Property

    Public ReadOnly Property InwardsBinLine As InwardsBinLine
        Get
            If mInwardsBinLine Is Nothing Then mInwardsBinLine = New InwardsBinLine(Me.mSysArgs, Me.mDbTransaction)
            Return mInwardsBinLine
        End Get
    End Property
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            If mInwardsReceipt Is Nothing Then mInwardsReceipt = New InwardsReceipt(Me.mSysArgs, Me.mDbTransaction)
            Return mInwardsReceipt
        End Get
    End Property


    ''' <summary>
    ''' Returns the same transaction the business objects use, so callers can run their own commands
    ''' inside the same unit of work.
    ''' </summary>
    Public ReadOnly Property ProcessObjectsTransaction As Common.DbTransaction
        Get
            Return mDbTransaction
        End Get
    End Property

    Public ReadOnly Property Pack As Pack
        Get
            ' Same lazy pattern. Every reader of Pack gets one shared instance, so changes made
            ' through one caller are visible to the next.
            If mPack Is Nothing Then mPack = New Pack(Me.mSysArgs, Me.mDbTransaction)
            Return mPack
        End Get
    End Property
    Public ReadOnly Property TransPack As TransPack
        Get
            If mTransPack Is Nothing Then mTransPack = New TransPack(Me.mSysArgs, Me.mDbTransaction)
            Return mTransPack
        End Get
    End Property

    Public ReadOnly Property Pallet As Pallet
        Get
            If mPallet Is Nothing Then mPallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
            Return mPallet
        End Get
    End Property

    Public ReadOnly Property InwardsReceiptPallet As InwardsReceiptPallet
        Get
            ' Same lazy construction; the blank line that follows has no effect.
            If mInwardsReceiptPallet Is Nothing Then mInwardsReceiptPallet = New InwardsReceiptPallet(Me.mSysArgs, Me.mDbTransaction)

            Return mInwardsReceiptPallet
        End Get
    End Property
    Public ReadOnly Property InwardsReceiptPack As InwardsReceiptPack
        Get
            If mInwardsReceiptPack Is Nothing Then mInwardsReceiptPack = New InwardsReceiptPack(Me.mSysArgs, Me.mDbTransaction)

            Return mInwardsReceiptPack
        End Get
    End Property


    Public ReadOnly Property DespatchPallet As DespatchPallet
        Get
            If mDespatchPallet Is Nothing Then mDespatchPallet = New DespatchPallet(Me.mSysArgs, Me.mDbTransaction)
            Return mDespatchPallet
        End Get
    End Property
    Public ReadOnly Property DespatchPack As DespatchPack
        Get
            If mDespatchPack Is Nothing Then mDespatchPack = New DespatchPack(Me.mSysArgs, Me.mDbTransaction)
            Return mDespatchPack
        End Get
    End Property

    Public ReadOnly Property CreditNote As CreditNote
        Get
            ' Each credit and debit object below is cached independently, so reading one does not
            ' create the others.
            If mCreditNote Is Nothing Then mCreditNote = New CreditNote(Me.mSysArgs, Me.mDbTransaction)
            Return mCreditNote
        End Get
    End Property
    Public ReadOnly Property CreditNoteLine As CreditNoteLine
        Get
            If mCreditNoteLine Is Nothing Then mCreditNoteLine = New CreditNoteLine(Me.mSysArgs, Me.mDbTransaction)
            Return mCreditNoteLine
        End Get
    End Property
    Public ReadOnly Property CreditPack As CreditPack
        Get
            If mCreditPack Is Nothing Then mCreditPack = New CreditPack(Me.mSysArgs, Me.mDbTransaction)
            Return mCreditPack
        End Get
    End Property
    Public ReadOnly Property CreditPallet As CreditPallet
        Get
            If mCreditPallet Is Nothing Then mCreditPallet = New CreditPallet(Me.mSysArgs, Me.mDbTransaction)
            Return mCreditPallet
        End Get
    End Property
    Public ReadOnly Property DebitNote As DebitNote
        Get
            If mDebitNote Is Nothing Then mDebitNote = New DebitNote(Me.mSysArgs, Me.mDbTransaction)
            Return mDebitNote
        End Get
    End Property
    Public ReadOnly Property DebitNoteLine As DebitNoteLine
        Get
            If mDebitNoteLine Is Nothing Then mDebitNoteLine = New DebitNoteLine(Me.mSysArgs, Me.mDbTransaction)
            Return mDebitNoteLine
        End Get
    End Property
    Public ReadOnly Property DebitPack As DebitPack
        Get
            If mDebitPack Is Nothing Then mDebitPack = New DebitPack(Me.mSysArgs, Me.mDbTransaction)
            Return mDebitPack
        End Get
    End Property
    Public ReadOnly Property DebitPallet As DebitPallet
        Get
            If mDebitPallet Is Nothing Then mDebitPallet = New DebitPallet(Me.mSysArgs, Me.mDbTransaction)
            Return mDebitPallet
        End Get
    End Property

    Public ReadOnly Property OrderLine As OrderLine
        Get
            ' Same lazy construction. The field name differs only in letter case, which Visual
            ' Basic ignores, so it refers to the same shared transaction.
            If mOrderLine Is Nothing Then mOrderLine = New OrderLine(Me.mSysArgs, Me.mDBTransaction)
            Return mOrderLine
        End Get
    End Property

    Public ReadOnly Property ReworkRunPack As ReworkRunPack
        Get
            ' Same lazy pattern; ReworkRunPack and ReworkRun are separate cached instances sharing
            ' the transaction.
            If mReworkRunPack Is Nothing Then mReworkRunPack = New ReworkRunPack(Me.mSysArgs, Me.mDbTransaction)
            Return mReworkRunPack
        End Get
    End Property

    Public ReadOnly Property ReworkRun As ReworkRun
        Get
            If mReworkRun Is Nothing Then mReworkRun = New ReworkRun(Me.mSysArgs, Me.mDbTransaction)
            Return mReworkRun
        End Get
    End Property

    Public ReadOnly Property TruckLoadPallet As TruckLoadPallet
        Get
            If mTruckLoadPallet Is Nothing Then mTruckLoadPallet = New TruckLoadPallet(Me.mSysArgs, Me.mDbTransaction)
            Return mTruckLoadPallet
        End Get
    End Property


    Public ReadOnly Property TransPallet As TransPallet
        Get
            If mTransPallet Is Nothing Then mTransPallet = New TransPallet(Me.mSysArgs, Me.mDbTransaction)
            Return mTransPallet
        End Get
    End Property

    Public ReadOnly Property Despatch As Despatch
        Get
            ' Same lazy construction with the shared arguments and transaction.
            If mDespatch Is Nothing Then mDespatch = New Despatch(Me.mSysArgs, Me.mDbTransaction)
            Return mDespatch
        End Get
    End Property

    Public ReadOnly Property PackagingMaterialInventory As PackagingMaterialInventory
        Get
            ' Uses underscore-prefixed fields but follows the same rule: constructed on first
            ' read, then reused.
            If Me._packagingMaterialInventory Is Nothing Then Me._packagingMaterialInventory = New PackagingMaterialInventory(Me.mSysArgs, Me.mDbTransaction)
            Return Me._packagingMaterialInventory
        End Get
    End Property

    Public ReadOnly Property PalletMarket As PalletMarket
        Get
            If Me._palletMarket Is Nothing Then Me._palletMarket = New PalletMarket(Me.mSysArgs, Me.mDbTransaction)
            Return Me._palletMarket
        End Get
    End Property

    Public ReadOnly Property PalletTemperature As PalletTemperature
        Get
            ' Same lazy pattern as PalletMarket, with its own cached instance.
            If Me._palletTemperature Is Nothing Then Me._palletTemperature = New PalletTemperature(Me.mSysArgs, Me.mDbTransaction)
            Return Me._palletTemperature
        End Get
    End Property
    Public ReadOnly Property WriteOffPack As WriteOffPack
        Get
            If mWriteOffPack Is Nothing Then mWriteOffPack = New WriteOffPack(Me.mSysArgs, Me.mDbTransaction)
            Return mWriteOffPack
        End Get
    End Property
    Public ReadOnly Property DeletedPack As DeletedPack
        Get
            ' Same lazy construction; created only when first read.
            If mDeletedPack Is Nothing Then mDeletedPack = New DeletedPack(Me.mSysArgs, Me.mDbTransaction)
            Return mDeletedPack
        End Get
    End Property
    Public ReadOnly Property DespatchAllocatePallet As DespatchAllocatePallet
        Get
            ' Passes the fields without the Me qualifier, which refers to the same shared
            ' arguments and transaction.
            If mDespatchAllocatePallet Is Nothing Then mDespatchAllocatePallet = New DespatchAllocatePallet(mSysArgs, mDbTransaction)
            Return mDespatchAllocatePallet
        End Get
    End Property
    Public ReadOnly Property DespatchAllocatePack As DespatchAllocatePack
        Get
            ' The last cached object; like the others, it lives as long as this instance and uses
            ' the transaction it was constructed with.
            If mDespatchAllocatePack Is Nothing Then mDespatchAllocatePack = New DespatchAllocatePack(mSysArgs, mDbTransaction)
            Return mDespatchAllocatePack
        End Get
    End Property
End Class
