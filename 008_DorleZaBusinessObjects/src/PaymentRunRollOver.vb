' Rolls the current payment run over to the next one in a single database transaction. It saves
' closing stock balances for the current run, sets that run to AwaitingProcessing, then makes the
' next future run (or a newly added run) Current. RollOver is the only public entry. It checks
' that a current run exists and that the roll-over time has been reached, reads in-store products,
' then calls CloseCurrentPeriod and SetNextPeriodToCurrent in that order. The helpers report
' failure through a ByRef message, which RollOver raises as an exception so that commit or
' rollback stays paired with the object-event cache commit or drop.
Imports System.Data.Common

Public Class PaymentRunRollOver

    Private mSysArgs As Torvovia.Core.SystemArguments
    ''' <summary>
    ''' Builds a new PaymentRun on every read, outside any transaction. Returns Nothing when no
    ''' current run can be opened.
    ''' </summary>
    Private ReadOnly Property CurrentPaymentRun() As PaymentRun
        Get
            Dim myPaymentRun = New PaymentRun(mSysArgs)
            With myPaymentRun
                If Not .OpenCurrentPaymentRun("") Then
                    Return Nothing
                End If
            End With
            Return myPaymentRun
        End Get
    End Property

    Public Sub New(ByVal mSysArgs As Torvovia.Core.SystemArguments)
        Me.mSysArgs = mSysArgs
    End Sub

    ''' <summary>
    ''' Returns True only after both steps have saved and committed. nNewCurrentPeriod then holds
    ''' the ID of the run made Current. On failure szErrorMessage receives the reason; on success it
    ''' is left untouched.
    ''' </summary>
    Public Function RollOver(ByRef nNewCurrentPeriod As Integer, ByRef szErrorMessage As String) As Boolean

        Dim Succeeded As Boolean = False

        Dim myPaymentRun = CurrentPaymentRun

        If myPaymentRun Is Nothing Then
            szErrorMessage = "There is no Current Payment Run to roll over. "
            Return Succeeded
        End If

        ' If EndDate is 18:00 on a given day, roll-over is allowed from 18:00 the day before
        ' onward and refused at 17:59 that day before.
        If CanRollOver(myPaymentRun, Date.Now) = False Then
            szErrorMessage = "The Payment Run has already been rolled over for this week. "
            Return Succeeded
        End If

        ' In-store products are read through the non-transactional run before the transaction
        ' opens.
        Dim myInstore As DataTable = myPaymentRun.InstoreProducts

        Dim cn As DbConnection = mSysArgs.Db.CreateConnection
        cn.Open()
        Dim trn As DbTransaction = cn.BeginTransaction

        ' The cache started here is either committed after a successful commit or dropped in the
        ' Catch.
        mSysArgs.ObjectEvents.CacheStart()
        Try
            Dim errMsg As String = ""
            ' CloseCurrentPeriod finds its run with OpenCurrentPaymentRun, so it has to run before
            ' another run is given Current status.
            If Not CloseCurrentPeriod(myInstore, trn, errMsg) Then
                Throw New SystemException(errMsg)
            End If

            If Not SetNextPeriodToCurrent(nNewCurrentPeriod, trn, errMsg) Then
                Throw New SystemException(errMsg)
            End If

            trn.Commit()
            Succeeded = True

            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

        Catch ex As Exception
            ' Any failure rolls back the closing balances and both status changes together.
            szErrorMessage = ex.Message
            trn.Rollback()
            mSysArgs.ObjectEvents.CacheDrop()
            Return Succeeded
        Finally
            cn.Close()
        End Try
        Return Succeeded

    End Function

    Private Function SetNextPeriodToCurrent(ByRef nCurrentPeriod As Integer, ByVal myDbTransaction As DbTransaction, ByRef errMsg As String) As Boolean

        Dim myNextPaymentRun As New PaymentRun(mSysArgs, myDbTransaction)
        With myNextPaymentRun

            ' When no future run exists, a new record is added. Its other fields keep whatever
            ' AddNew sets.
            If Not myNextPaymentRun.OpenNextFuturePaymentRun("") Then
                myNextPaymentRun.AddNew()
            End If
            myNextPaymentRun.PaymentRunStatusId = PaymentRunStatus.PaymentRunStatusIndex.Current
            Dim objResult = myNextPaymentRun.SaveRecord

            If objResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then
                errMsg = objResult.ErrorMessage
                Return False
            End If

            ' The ID is read after SaveRecord so that a newly added run reports its saved ID.
            nCurrentPeriod = myNextPaymentRun.ID
            Return True
        End With
    End Function

    Private Function CloseCurrentPeriod(ByVal myInstore As DataTable, ByVal myDbTransaction As DbTransaction, ByRef errMsg As String) As Boolean

        ' Reopens the current run on the transaction so that its changes commit or roll back with
        ' the rest.
        Dim myCurrentPaymentRun As New PaymentRun(mSysArgs, myDbTransaction)
        With myCurrentPaymentRun

            If Not myCurrentPaymentRun.OpenCurrentPaymentRun(errMsg) Then
                Return False
            End If

            ' Closing balances are written before the status change. A failure here leaves the run
            ' Current within the transaction.
            If Not SaveClosingBalance(myInstore, myCurrentPaymentRun.ID, myDbTransaction, errMsg) Then
                Return False
            End If

            myCurrentPaymentRun.PaymentRunStatusId = PaymentRunStatus.PaymentRunStatusIndex.AwaitingProcessing
            Dim objResult = myCurrentPaymentRun.SaveRecord

            If objResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then
                errMsg = objResult.ErrorMessage
                Return False
            End If

        End With

        Return True
    End Function


    ''' <summary>
    ''' Reuses one PaymentRunClosingBalance object for every row. An empty table saves nothing and
    ''' returns True. A null or non-numeric ProductID or Packs makes CInt throw. The Catch turns any
    ''' such exception, or a failed save, into False with the message in errMsg.
    ''' </summary>
    Private Function SaveClosingBalance(ByVal InstoreProduct As DataTable, ByVal nCurrentPayrun As Integer, ByVal myDbTransaction As DbTransaction, ByRef errMsg As String) As Boolean
        Dim myClosingBalance As New PaymentRunClosingBalance(mSysArgs, myDbTransaction)
        Dim Succeeded As Boolean = False
        Try
            For Each Row As DataRow In InstoreProduct.Rows
                ' Removing any existing balance for the same run and product stops a repeated
                ' close of that run from adding a second row.
                DeleteExistingClosingBalance(CInt(Row("ProductID")), nCurrentPayrun, myClosingBalance)
                myClosingBalance.AddNew()
                myClosingBalance.ProductId = CInt(Row("ProductID"))
                myClosingBalance.PaymentRunId = nCurrentPayrun
                myClosingBalance.ClosingBalance = CInt(Row("Packs"))
                Dim objResult = myClosingBalance.SaveRecord
                If objResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then
                    Throw New SystemException(objResult.ErrorMessage)
                End If
            Next
            Succeeded = True
        Catch ex As Exception
            errMsg = ex.Message
        End Try

        Return Succeeded

    End Function

    ''' <summary>
    ''' When OpenRecordByPaymentRunIdProductId does not pass, there is no record to delete and the
    ''' sub returns without change.
    ''' </summary>
    Private Sub DeleteExistingClosingBalance(ByVal nProductID As Integer, ByVal nCurrentPayrun As Integer, ByVal myClosingBalance As PaymentRunClosingBalance)
        With myClosingBalance
            Dim objResult = .OpenRecordByPaymentRunIdProductId(nCurrentPayrun, nProductID)

            If objResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then
                Dim sErrorString As String = objResult.ErrorMessage
                Return
            End If

            objResult = .DeleteRecord(.ID)

            If objResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then
                Dim sErrorString As String = objResult.ErrorMessage
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns True when dRollOver is no earlier than 24 hours before EndDate. A run of Nothing
    ''' also returns True.
    ''' </summary>
    Private Function CanRollOver(ByVal myPaymentRun As PaymentRun, ByVal dRollOver As DateTime) As Boolean

        Dim Succeeded As Boolean = False
        If myPaymentRun Is Nothing Then
            Succeeded = True
            Return Succeeded
        End If

        If Not dRollOver >= myPaymentRun.EndDate.AddHours(-24) Then
            Succeeded = False
        Else
            Succeeded = True
        End If
        Return Succeeded

    End Function

End Class
