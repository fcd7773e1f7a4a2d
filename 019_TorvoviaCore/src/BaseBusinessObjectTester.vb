' Runs a fixed create, open, update, list and delete test sequence against one business object of
' type T, and reports each step through the BeginTest, TestCompleted and TestError events instead
' of return values. Subclasses supply setup, cleanup, add, update and the filter criteria. This
' base class supplies the open, list and delete steps. RunTests calls setup, then Add, Open,
' Update, combo list, grid list and Delete in that order, and runs cleanup unless setup failed.
' TestRecordId is the state the steps share: the add or open step sets it, and the open and delete
' steps read it.
Imports Torvovia.Interfaces

Public MustInherit Class BaseBusinessObjectTester(Of T As {BaseBusinessClass})

    Implements IBusinessObjectTester

    Sub New(businessObject As T)
        ' Reads SysArgs from the business object itself, so businessObject must be non-null before
        ' the second constructor's checks run.
        MyClass.New(businessObject.SysArgs, businessObject)
    End Sub

    Sub New(sysArgs As ISystemArguments, businessObject As T)
        ' Both arguments are required; mSysArgs is later used for the fallback key query in
        ' OpenRecordTest.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        mSysArgs = sysArgs
        Me.BusinessObject = businessObject
    End Sub

    Public Event BeginTest As IBusinessObjectTester.BeginTestEventHandler Implements IBusinessObjectTester.BeginTest

    Public Event TestCompleted As IBusinessObjectTester.TestCompletedEventHandler Implements IBusinessObjectTester.TestCompleted

    Public Event TestError As IBusinessObjectTester.TestErrorEventHandler Implements IBusinessObjectTester.TestError

    Public Property BusinessObject As T


    ''' <summary>
    ''' A setup failure always ends the run, whatever ContinueTestingOnError says. A later
    ''' step failure jumps straight to CleanupTestEnvironment unless ContinueTestingOnError is
    ''' set. Exceptions thrown by event handlers inside a Try are reported as that step's error.
    ''' </summary>
    Public Overridable Sub RunTests() Implements IBusinessObjectTester.RunTests
        Try
            SetupTestEnvironment()
        Catch ex As Exception
            RaiseEvent TestError(Me, "Error Setting up Test environment", ex)
            Return
        End Try

        Try
            ' The completion message reads BusinessObject.ID, so AddRecordTest is expected to
            ' leave the new record loaded in BusinessObject.
            RaiseEvent BeginTest(Me, "AddRecordTest")
            AddRecordTest()
            RaiseEvent TestCompleted(Me, "AddRecordTest", "Record Added, Id = " & Me.BusinessObject.ID.ToString)
        Catch ex As Exception
            RaiseEvent TestError(Me, "AddRecordTest", ex)
            ' The GoTo skips every remaining step but still reaches cleanup, so a failed step
            ' never leaves test data without a cleanup attempt.
            If Not ContinueTestingOnError Then GoTo RunCleanup
        End Try

        Try
            ' Unlike Add and Update, the open, list and delete steps raise their own TestCompleted
            ' events inside the overridable methods, so none is raised here.
            RaiseEvent BeginTest(Me, "OpenRecordTest")
            OpenRecordTest()
        Catch ex As Exception
            RaiseEvent TestError(Me, "OpenRecordTest", ex)
            If Not ContinueTestingOnError Then GoTo RunCleanup
        End Try

        Try
            RaiseEvent BeginTest(Me, "UpdateRecordTest")
            UpdateRecordTest()
            RaiseEvent TestCompleted(Me, "UpdateRecordTest", "Updated Record Id = " & Me.BusinessObject.ID.ToString)
        Catch ex As Exception
            RaiseEvent TestError(Me, "UpdateRecordTest", ex)
            If Not ContinueTestingOnError Then GoTo RunCleanup
        End Try

        Try
            RaiseEvent BeginTest(Me, "FetchComboBoxListTest")
            FetchComboBoxListTest()
        Catch ex As Exception
            RaiseEvent TestError(Me, "FetchComboBoxListTest", ex)
            If Not ContinueTestingOnError Then GoTo RunCleanup
        End Try

        Try
            RaiseEvent BeginTest(Me, "FetchGridListTest")
            FetchGridListTest()
        Catch ex As Exception
            RaiseEvent TestError(Me, "FetchGridListTest", ex)
            If Not ContinueTestingOnError Then GoTo RunCleanup
        End Try

        Try
            RaiseEvent BeginTest(Me, "DeleteRecordTest")
            DeleteRecordTest()
        Catch ex As Exception
            RaiseEvent TestError(Me, "DeleteRecordTest", ex)
            If Not ContinueTestingOnError Then GoTo RunCleanup
        End Try

' Reached either after DeleteRecordTest or by GoTo from any failed step; cleanup errors are
' reported but not rethrown.
RunCleanup:
        Try
            RaiseEvent BeginTest(Me, "CleanupTestEnvironment")
            CleanupTestEnvironment()
        Catch ex As Exception
            RaiseEvent TestError(Me, "Error Cleaning up after myself", ex)
        End Try

    End Sub

    ''' <summary>
    ''' When True, a failed step is reported and the next step still runs; it also lets
    ''' OpenRecordTest fall back to an existing row.
    ''' </summary>
    Public Property ContinueTestingOnError As Boolean

    ''' <summary>
    ''' The Id of the Test Record, Needed by Open and Delete Record Tests
    ''' </summary>
    Public Property TestRecordId As Object

    ''' <summary>
    ''' When True, DeleteRecordTest stops after the soft delete and re-activation, leaving the test
    ''' record in the table.
    ''' </summary>
    Public Property DontDeleteTestRecord As Boolean = False

    Protected MustOverride Sub SetupTestEnvironment()
    Protected MustOverride Sub CleanupTestEnvironment()
    Protected MustOverride Sub AddRecordTest()
    Protected MustOverride Sub UpdateRecordTest()
    Protected MustOverride Function GetTestFilterCriteria() As IFilterArguments

    Protected Overridable Sub OpenRecordTest()
        ' If no key was set and ContinueTestingOnError is True, the first row SELECT TOP 1 returns
        ' becomes TestRecordId. DeleteRecordTest will then soft delete, re-activate and, unless
        ' DontDeleteTestRecord is set, hard delete that existing row.
        If Me.TestRecordId Is Nothing Then
            If ContinueTestingOnError Then
                Dim sql As String = "SELECT TOP 1 " & Me.BusinessObject.PrimaryKeyFieldName & " FROM " & Me.BusinessObject.TableName
                Me.TestRecordId = Data.ExecuteScalar(Of Integer)(mSysArgs, Nothing, sql, 0)
            Else
                Throw New ApplicationException("TestRecordId was not set from in the AddRecordTest")
            End If
        End If
        OpenRecordTest(Me.TestRecordId)
    End Sub

    Protected Overridable Sub OpenRecordTest(key As Object)
        Dim methRes As IMethodResult
        methRes = Me.BusinessObject.OpenRecord(key)
        ' A non-OK result is turned into an exception, so RunTests reports it as an OpenRecordTest
        ' error.
        If methRes.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException("Error Opening Business Object '" & Me.BusinessObject.ClassNameAsWords & "' : " & methRes.ErrorMessage)
        RaiseEvent TestCompleted(Me, "OpenRecordTest(key)", "Record Id is " & Me.BusinessObject.ID.ToString)

    End Sub


    ''' <summary>
    ''' RunTests never calls this; a subclass can call it to load a record matching
    ''' GetTestFilterCriteria instead of a known key.
    ''' </summary>
    Protected Overridable Sub OpenRecordByCriteria()
        Dim methRes As IMethodResult
        methRes = Me.BusinessObject.OpenRecordByFilterArguments(GetTestFilterCriteria)
        If methRes.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException("OpenRecordByCriteria Failed: " & methRes.ErrorMessage)
        RaiseEvent TestCompleted(Me, "OpenRecordByCriteria", "Record ID is " & Me.BusinessObject.ID.ToString)
    End Sub

    Protected Overridable Sub DeleteRecordTest()
        Dim methRes As IMethodResult

        ' The three phases below share TestRecordId and must run in this order: re-activation
        ' needs the soft-deleted record, and nothing is left after the hard delete.
        If Me.TestRecordId Is Nothing Then Throw New ApplicationException("TestRecordId was not set for DeleteRecordTest, set in AddRecordTest or OpenRecordTest")

        Const TEST_NAME As String = "DeleteRecordTest (Soft Delete)"

        RaiseEvent BeginTest(Me, TEST_NAME)
        ' EnforceDelete False is what this test treats as a soft delete; the flag stays set on
        ' BusinessObject after this method returns early.
        Me.BusinessObject.EnforceDelete = False
        methRes = Me.BusinessObject.DeleteRecord(Me.TestRecordId)
        If methRes.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException("Soft DeleteRecordTest Failed: " & methRes.ErrorMessage)
        RaiseEvent TestCompleted(Me, TEST_NAME, Me.TestRecordId.ToString & " was Soft deleted")


        ' Test ReActivating Record 
        RaiseEvent BeginTest(Me, "DeleteRecordTest (Re-Activate Record)")
        Try
            Me.BusinessObject.ReActivateRecord(Me.TestRecordId)
            RaiseEvent TestCompleted(Me, "DeleteRecordTest (Re-Activate Record)", Me.TestRecordId.ToString & " was re-activated")
        Catch ex As Exception
            ' The original exception is kept as InnerException, and the message prefix tells
            ' re-activation failures apart from delete failures.
            Throw New ApplicationException("Error Testing ReActiveRecord: " & ex.Message, ex)
        End Try

        ' Hard Delete (Unless disabled with DontDeleteTestRecord = True)
        If Me.DontDeleteTestRecord Then
            RaiseEvent TestCompleted(Me, "DeleteRecordTest", "Test completed successfully, hard delete skipped (DontDeleteTestRecord = True)")
            Return
        End If

        Const HARD_DELETE_TEST_NAME As String = "DeleteRecordTest (Hard Delete)"
        RaiseEvent BeginTest(Me, HARD_DELETE_TEST_NAME)
        ' EnforceDelete is left True on BusinessObject after this method, which affects any later
        ' DeleteRecord call in cleanup.
        Me.BusinessObject.EnforceDelete = True
        methRes = Me.BusinessObject.DeleteRecord(Me.TestRecordId)
        If methRes.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException("Hard DeleteRecordTest Failed: " & methRes.ErrorMessage)
        RaiseEvent TestCompleted(Me, HARD_DELETE_TEST_NAME, Me.TestRecordId.ToString & " was deleted")
    End Sub



    Protected Overridable Sub FetchComboBoxListTest()
        Dim dt As DataTable

        dt = Me.BusinessObject.FetchListForComboControl
        ' Only a null table fails; an empty table passes, with "0 Records Fetched" reported.
        If dt Is Nothing Then Throw New ApplicationException("FetchComboBoxListTest created a null data table.")

        RaiseEvent TestCompleted(Me, "FetchComboBoxListTest", dt.Rows.Count.ToString & " Records Fetched")

    End Sub

    Protected Overridable Sub FetchGridListTest()
        Dim dt As DataTable

        Const NO_FILTER_TEST_NAME As String = "FetchGridListTest (No Filters)"
        RaiseEvent BeginTest(Me, NO_FILTER_TEST_NAME)
        ' TryCast turns a FetchList result that is not a DataTable into Nothing, so it fails
        ' through the null check below.
        dt = TryCast(Me.BusinessObject.FetchList, DataTable)
        If dt Is Nothing Then Throw New ApplicationException("FetchComboBoxListTest (No Filters) created a null data table.")
        RaiseEvent TestCompleted(Me, NO_FILTER_TEST_NAME, dt.Rows.Count.ToString & " Records Fetched")

        Const WITH_FILTER_TEST_NAME As String = "FetchGridListTest (Using Test Filters)"
        RaiseEvent BeginTest(Me, WITH_FILTER_TEST_NAME)
        dt = Nothing
        ' DirectCast throws InvalidCastException for a non-DataTable result instead of reaching
        ' the null check.
        dt = DirectCast(Me.BusinessObject.FetchListForGrid(Me.GetTestFilterCriteria), DataTable)
        If dt Is Nothing Then Throw New ApplicationException("FetchComboBoxListTest (Using Test Filters) created a null data table.")
        RaiseEvent TestCompleted(Me, WITH_FILTER_TEST_NAME, dt.Rows.Count.ToString & " Records Fetched")

    End Sub

    ''' <summary>
    ''' Protected so subclasses can use the same system arguments in their setup, cleanup and add
    ''' steps.
    ''' </summary>
    Protected mSysArgs As ISystemArguments


End Class
