' Imports a comma-separated file into business records through a fixed pipeline that derived
' importers fill in: start-up, empty DataTables, line-by-line loading, pre-validation, then record
' creation inside one database transaction. ImportFile drives the phases in order, checks
' CancelImport between them and reports progress and outcome only through events. Two lists shared
' by the helpers live only for one ImportFile call: one caches each code already resolved to an
' Id, keyed by column name, code and parent code, and one caches codes already rejected. Derived
' classes call the protected helpers to split repeating column sections, validate child rows and
' later look up Ids while creating records.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.Data.Common
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

Public MustInherit Class GenericFileImporter

#Region "Fields"
    ''' <summary>
    ''' System services; CreateBusinessObjects uses its Db to open the connection and its
    ''' ObjectEvents to start, commit or drop the object-event cache around the transaction.
    ''' </summary>
    Protected _sysArgs As ISystemArguments
    ''' <summary>
    ''' Cache of codes that validated, keyed by column name, code and parent code, so each distinct
    ''' code is sent to ValidateRecordForImport once per import and its Id can be read back while
    ''' creating records.
    ''' </summary>
    Protected _validCodeToIdMap As List(Of ValidCodeToIdMap)
    ''' <summary>
    ''' Cache of codes that failed validation under the same key, so a repeated bad code is reported
    ''' on every line without querying again.
    ''' </summary>
    Protected _validationErrors As List(Of ValidationErrors)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Read between phases of ImportFile and after validating each row; a cancelled run rolls back
    ''' and raises ImportCancelled rather than ImportError.
    ''' </summary>
    Public Property CancelImport As Boolean
    ''' <summary>
    ''' Path of the file read by LoadFileData; its first line is treated as headings.
    ''' </summary>
    Public Property FilePath As String
#End Region

#Region "Events"
    Public Event ShowMessage(message As String)
    Public Event ProgressChanged(progress As Decimal, messsage As String)
    Public Event ImportError(errMsg As String)
    Public Event ImportComplete()
    Public Event UpdateDetails(message As String)
    Public Event ImportCancelled()

    ''' <summary>
    ''' VB lets only the declaring class raise its events, so derived importers raise these through
    ''' the protected wrappers below.
    ''' </summary>
    Protected Sub RaiseShowMessageEvent(message As String)
        RaiseEvent ShowMessage(message)
    End Sub
    Protected Sub RaiseProgressChangedEvent(progress As Decimal, messsage As String)
        RaiseEvent ProgressChanged(progress, messsage)
    End Sub
    Protected Sub RaiseImportErrorEvent(errMsg As String)
        RaiseEvent ImportError(errMsg)
    End Sub
    Protected Sub RaiseImportCompleteEvent()
        RaiseEvent ImportComplete()
    End Sub
    Protected Sub RaiseUpdateDetailsEvent(message As String)
        RaiseEvent UpdateDetails(message)
    End Sub
    Protected Sub RaiseImportCancelledEvent()
        RaiseEvent ImportCancelled()
    End Sub
#End Region

#Region "Construction"
    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub
#End Region

#Region "Abstract Methods"
    Protected MustOverride Sub StartUpImporter()
    Protected MustOverride Sub CreateEmptyDatatables()
    Protected MustOverride Sub CleanupImporter()
    Protected MustOverride Sub LoadDatatablesForBusinessObjectsFromLineData(lineData() As String)
    Protected MustOverride Function PreValidateFileData() As IMethodResult
    Protected MustOverride Function CreateBusinessObjects(tran As DbTransaction) As IMethodResult
#End Region

#Region "Methods"
    ''' <summary>
    ''' The order matters: StartUpImporter runs before the lists are created, the DataTables must
    ''' exist before LoadFileData fills them, and validation must finish before creation reads Ids
    ''' from the mapping list. Any exception in any phase, including a failed validation or
    ''' creation, ends up as one ImportError message.
    ''' </summary>
    Public Sub ImportFile()

        Try

            StartUpImporter()

            _validationErrors = New List(Of ValidationErrors)
            _validCodeToIdMap = New List(Of ValidCodeToIdMap)

            CreateEmptyDatatables()

            LoadFileData()


            If CancelImport Then
                RaiseEvent ImportCancelled()
                Exit Sub
            End If

            ' Validation failures are thrown so the shared Catch turns them into the ImportError
            ' event; the detailed per-line messages have already gone out through UpdateDetails.
            If PreValidateFileData().Result <> MethodResultStatus.Successful Then
                Throw New Exception("File validation failed - please review details and correct the file before re-importing.")
            End If

            If CancelImport Then
                RaiseEvent ImportCancelled()
                Exit Sub
            End If

            RaiseEvent UpdateDetails(String.Format("Validation complete.{0}", vbNewLine))

            ' With no arguments this calls the private overload, which wraps the derived class's
            ' transactional overload in a connection and transaction.
            If CreateBusinessObjects().Result <> MethodResultStatus.Successful Then
                Throw New Exception("Record creation failed - please review details and correct the file before re-importing.")
            End If

            If CancelImport Then
                RaiseEvent ImportCancelled()
            Else
                RaiseEvent UpdateDetails(String.Format("File import complete.{0}", vbNewLine))
                RaiseEvent ImportComplete()
            End If

        Catch ex As Exception
            RaiseEvent ImportError(ex.Message)
        Finally
            ' Runs on success, cancel and error alike; the lists are cleared, so the mapping and
            ' error helpers can only be used while ImportFile is running.
            CleanupImporter()
            _validationErrors = Nothing
            _validCodeToIdMap = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Adds one untyped column per field in ColumnIndex order, so column positions in the table
    ''' match ColumnIndex, which the validators rely on when they index rows by ColumnIndex.
    ''' </summary>
    Protected Sub CreateEmptyDatatableFromListOfItemField(_tableToCreate As DataTable, _listToCreateFrom As List(Of ItemField))


        With _tableToCreate.Columns
            For Each field In _listToCreateFrom.OrderBy(Function(f) f.ColumnIndex)
                .Add(field.Name)
            Next
        End With

    End Sub

    ''' <summary>
    ''' Reads the whole file into memory at once; a missing or locked file throws and is reported
    ''' through ImportError.
    ''' </summary>
    Private Sub LoadFileData()

        Dim allFileLines As String()

        RaiseEvent ShowMessage("Loading file data...")

        allFileLines = System.IO.File.ReadAllLines(FilePath)

        LoadBusinessObjectsDataFromFile(allFileLines)


    End Sub
    Private Sub LoadBusinessObjectsDataFromFile(fileLines() As String)

        'This procedure will break down the standard file format and loop through to call the methods that update the data in the file


        For currFileLine As Integer = 0 To fileLines.Length - 1

            'Skip first line - it is the headings line
            If currFileLine = 0 Then Continue For

            ' A plain split on commas; each resulting value becomes one element, so a line with N
            ' commas yields N+1 values.
            Dim dataArray() As String = fileLines(currFileLine).Split(CChar(","))

            'skip if empty
            If String.IsNullOrEmpty(String.Join(",", dataArray).Replace(",", "")) Then Continue For

            LoadDatatablesForBusinessObjectsFromLineData(dataArray)

        Next


    End Sub
    ''' <summary>
    ''' Splits a block of repeated column groups on one file line into child rows. For example,
    ''' start 10, 3 columns, repeated 2 takes values 10 to 15; the first row gets 10 to 12 and the
    ''' second 13 to 15. Groups that are entirely blank produce no row.
    ''' </summary>
    Protected Sub LoadDataForRepeatingColumnSections(lineData() As String, sectionDataTable As DataTable, sectionFields As List(Of ItemField), _
                                                     startPositionForSection As Integer, columnCountForSection As Integer, repeatedCountForSection As Integer, _
                                                     parentRelationColumnName As String, Optional columnIndexInLineData As Integer = 0)


        Dim _section() As String = lineData.Skip(startPositionForSection).Take(columnCountForSection * repeatedCountForSection).ToArray

        Dim currStartPosition As Integer = 0

        ' Converts the Boolean fields in place, indexing the extracted section array by each
        ' field's ColumnIndex.
        ProcessBooleanConversion(_section, sectionFields)

        For currentLine As Integer = 0 To repeatedCountForSection - 1
            Dim row As DataRow = sectionDataTable.NewRow

            Dim dataArray() As String = _section.Skip(currStartPosition).Take(columnCountForSection).ToArray

            If String.IsNullOrEmpty(String.Join(",", dataArray).Replace(",", "")) Then
                ' The start position still advances for a skipped group so the next group stays
                ' aligned.
                currStartPosition += columnCountForSection
                Continue For
            End If

            row.ItemArray = dataArray

            If parentRelationColumnName IsNot Nothing Then
                ' Copies the parent's key from the whole line, not the section, so child rows can
                ' later be matched to their parent by ValidateChildFileData.
                row(parentRelationColumnName) = lineData(columnIndexInLineData)
            End If

            sectionDataTable.Rows.Add(row)

            currStartPosition += columnCountForSection

        Next

    End Sub


    ''' <summary>
    ''' Normalises yes/no text so Boolean columns hold "TRUE" or "FALSE"; values not listed, such as
    ''' "true" or "1", are left as they are.
    ''' </summary>
    Protected Sub ProcessBooleanConversion(ByRef dataArray() As String, fields As List(Of ItemField))

        For Each index As Integer In (From pf In fields Where pf.DataType Is GetType(Boolean) Select pf.ColumnIndex)

            Select Case dataArray(index).ToLower

                Case "y", "yes"
                    dataArray(index) = "TRUE"
                ' A blank Boolean cell is read as FALSE.
                Case "n", "no", String.Empty
                    dataArray(index) = "FALSE"
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Validates every child row whose parent column equals parentRelationCode. If either the code
    ''' or the column name is blank, no rows can be picked out and it returns Successful without
    ''' checking anything.
    ''' </summary>
    Protected Function ValidateChildFileData(lineNumber As Integer, sectionDataTable As DataTable, sectionFields As List(Of ItemField), methodNameToCallOnBusinessObject As String, _
                                            parentRelationColumnName As String, parentRelationCode As String) As IMethodResult

        'If we have not got enough instructions to work out what related lines to look at, just bail out at this point

        If String.IsNullOrWhiteSpace(parentRelationCode) OrElse String.IsNullOrWhiteSpace(parentRelationColumnName) Then Return New MethodResult(MethodResultStatus.Successful)

        'Get the line data rows for the relation we need to validate
        Dim rowsToValidate As EnumerableRowCollection(Of DataRow) = From dr As DataRow In sectionDataTable _
                                                                    Where parentRelationCode = dr.NzStr(parentRelationColumnName)


        'Get the fields in the line data section that we want to validate against the business objects
        Dim businessObjectFields = From f In sectionFields Where f.BusinessObject IsNot Nothing Select f.Name
        'Get the fields that we want to see the length of the entered value
        Dim lengthCheckFields = From f In sectionFields Where f.FieldLength > 0 Select f.Name
        'Get the field that we want to see if contains numeric data
        Dim numericDataFields = From f In sectionFields Where f.DataType Is GetType(Decimal) Or f.DataType Is GetType(Integer) Select f.Name


        ' Every row is checked even after a failure, so all errors for the parent are reported in
        ' one pass.
        Dim containsErrors As Boolean = False
        'Loop through all relevent fields and validate that the data entered is valid (i.e. exists in the database as a valid primary key)
        For Each row As DataRow In rowsToValidate
            If ValidateColumnsForRow(lineNumber, sectionDataTable, sectionFields, methodNameToCallOnBusinessObject, row, businessObjectFields, lengthCheckFields, numericDataFields).Result <> MethodResultStatus.Successful Then containsErrors = True
        Next


        If containsErrors Then
            Return New MethodResult(MethodResultStatus.Failed)
        Else
            Return New MethodResult(MethodResultStatus.Successful)
        End If

    End Function
    ''' <summary>
    ''' Runs up to three checks on each column: a database existence check for fields with a
    ''' business object, a maximum length check, and a numeric check for Decimal and Integer fields.
    ''' One column can fail more than one check.
    ''' </summary>
    Protected Function ValidateColumnsForRow(lineNumber As Integer, sectionDataTable As DataTable, sectionFields As List(Of ItemField), methodNameToCallOnBusinessObject As String, row As DataRow, _
                                        foreignKeysToValidate As IEnumerable(Of String), fieldLengthsToValidate As IEnumerable(Of String), numericFieldsToValidate As IEnumerable(Of String)) As IMethodResult

        Dim containsErrors As Boolean = False

        For Each col As DataColumn In sectionDataTable.Columns

            If foreignKeysToValidate.Contains(col.ColumnName) Then
                ' DirectCast needs the field's business object to implement
                ' IFileImportObjectValidator; otherwise this line throws.
                Dim validationObject As IFileImportObjectValidator = (From f In sectionFields Where f.Name = col.ColumnName Select DirectCast(f.BusinessObject, IFileImportObjectValidator)).FirstOrDefault

                ' The existence check is skipped when no method name is given, even for business
                ' object fields.
                If validationObject IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(methodNameToCallOnBusinessObject) Then
                    If RecordExists(validationObject, methodNameToCallOnBusinessObject, row, col.ColumnName, lineNumber, sectionFields).Result <> MethodResultStatus.Successful _
                    Then containsErrors = True
                End If

            End If

            If fieldLengthsToValidate.Contains(col.ColumnName) Then
                ' Reads the length again so a field with FieldLength 0 is never checked.
                Dim fieldLength As Integer = (From f In sectionFields Where f.Name = col.ColumnName Select length = f.FieldLength).FirstOrDefault

                If fieldLength > 0 Then
                    If ValidateFieldLength(fieldLength, row, col.ColumnName, lineNumber, sectionFields).Result <> MethodResultStatus.Successful _
                    Then containsErrors = True
                End If
            End If


            If numericFieldsToValidate.Contains(col.ColumnName) Then
                If ValidateNumericData(row, col.ColumnName, lineNumber, sectionFields).Result <> MethodResultStatus.Successful _
                    Then containsErrors = True
            End If
        Next


        ' A cancelled import returns Successful so cancellation is not reported as a validation
        ' failure.
        If CancelImport Then
            Return New MethodResult(MethodResultStatus.Successful)
        ElseIf containsErrors Then
            Return New MethodResult(MethodResultStatus.Failed)
        Else
            Return New MethodResult(MethodResultStatus.Successful)
        End If

    End Function

    ''' <summary>
    ''' Resolves a code to an Id using the two caches before calling the business object. Both the
    ''' success and error caches are keyed by column name, code and parent code, so the same code
    ''' under a different parent is validated separately.
    ''' </summary>
    Protected Overridable Function RecordExists(objectToValidate As IFileImportObjectValidator, methodNameToCallOnObject As String, ByRef row As DataRow, _
                                     columnName As String, lineNumber As Integer, fields As List(Of ItemField)) As IMethodResult

        Dim columnIndex As Integer = (From f In fields Where f.Name = columnName Select index = f.ColumnIndex).FirstOrDefault
        Dim code As String = row(columnIndex).ToString
        Dim parentCode As String = String.Empty

        Dim required = (From f In fields Where f.Name = columnName Select f.IsRequired).FirstOrDefault

        Try
            ' If the field has no parent column, or the name is not a column of the row, the
            ' exception is swallowed and parentCode stays empty.
            parentCode = row(((From f In fields Where f.Name = columnName Select f.ParentName).FirstOrDefault)).ToString
        Catch ex As Exception

        End Try

        Dim existingValidationErrors = _validationErrors.Where(Function(err) err.Name = columnName And err.Code = code And err.ParentCode = parentCode)
        If existingValidationErrors IsNot Nothing AndAlso existingValidationErrors.Count > 0 Then
            ' A code already rejected is reported again for this line without another database
            ' call.
            RaiseEvent UpdateDetails(String.Format("Line {0}: {1}", lineNumber, existingValidationErrors(0).ErrorMessage))
            Return New MethodResult(MethodResultStatus.Failed)
        End If

        'Check to see if this entity code to Id has already been validated, and save ourselves some work
        Dim existingMapping = _validCodeToIdMap.Where(Function(v) v.Name = columnName And v.Code = code And v.ParentCode = parentCode)

        If existingMapping Is Nothing OrElse existingMapping.Count = 0 Then
            ' The business object decides validity; on success its ID property is read afterwards
            ' as the Id to map.
            Dim methodResult As IMethodResult = objectToValidate.ValidateRecordForImport(code, parentCode, required)

            ' AlreadyExists counts as valid, so a code matching an existing record is mapped
            ' rather than rejected.
            If methodResult.Result = MethodResultStatus.Successful OrElse methodResult.Result = MethodResultStatus.AlreadyExists Then

                'If the method call found the entered code, then update the entered code to make sure the objects created always use the same code.

                If methodResult.Result = MethodResultStatus.AlreadyExists Then
                    row(columnIndex) = code
                End If

                'Map the code to the Id in the object
                AddValidCodeToMappingObject(columnName, code, parentCode, CInt(objectToValidate.ID))

                Return New MethodResult(MethodResultStatus.Successful)
            Else
                ' Records the failure under the same key so later lines with this code take the
                ' cached path above.
                AddInvalidCodeError(columnName, code, parentCode, methodResult.ErrorMessage)
                _validationErrors.Add(New ValidationErrors With {.Name = columnName, .Code = code, .ParentCode = parentCode, .ErrorMessage = methodResult.ErrorMessage})
                RaiseEvent UpdateDetails(String.Format("Line {0}: {1}", lineNumber, methodResult.ErrorMessage))
                Return methodResult
            End If
        Else
            ' A cached valid code needs no further work; the Id was stored when it first
            ' validated.
            Return New MethodResult(MethodResultStatus.Successful)
        End If

    End Function

    ''' <summary>
    ''' Blank values always pass. For example, with a maximum of 5, "ABCDE" passes and "ABCDEF" (6
    ''' characters) fails.
    ''' </summary>
    Protected Function ValidateFieldLength(fieldLengthToValidate As Integer, row As DataRow, columnName As String, lineNumber As Integer, fields As List(Of ItemField)) As IMethodResult

        Dim columnIndex As Integer = (From f In fields Where f.Name = columnName Select index = f.ColumnIndex).FirstOrDefault
        Dim textToValidate As String = row(columnIndex).ToString


        If String.IsNullOrEmpty(textToValidate) Then
            Return New MethodResult(MethodResultStatus.Successful)

        ElseIf textToValidate.Length > fieldLengthToValidate Then
            RaiseEvent UpdateDetails(String.Format("Line {0}: The entered value for {1} is too long. Maximum length is {2}.", lineNumber, columnName, fieldLengthToValidate))
            Return New MethodResult(MethodResultStatus.Failed)

        Else
            Return New MethodResult(MethodResultStatus.Successful)
        End If

    End Function
    ''' <summary>
    ''' Blank values fail only when the field is required. Any non-numeric text fails, with a
    ''' message that depends on whether the field is required. A required field also fails on zero,
    ''' so "0" or "0.00" is rejected there but accepted when the field is optional.
    ''' </summary>
    Protected Function ValidateNumericData(row As DataRow, columnName As String, lineNumber As Integer, fields As List(Of ItemField)) As IMethodResult

        Dim columnIndex As Integer = (From f In fields Where f.Name = columnName Select index = f.ColumnIndex).FirstOrDefault
        Dim textToValidate As String = row(columnIndex).ToString

        Dim required = (From f In fields Where f.Name = columnName Select f.IsRequired).FirstOrDefault

        If String.IsNullOrEmpty(textToValidate) Then

            If required Then
                RaiseEvent UpdateDetails(String.Format("Line {0}: {1} must be specified.", lineNumber, columnName))
                Return New MethodResult(MethodResultStatus.Failed)
            Else
                Return New MethodResult(MethodResultStatus.Successful)
            End If

        ElseIf Not IsNumeric(textToValidate) Then
            Dim message As String = "Line {0}: The entered value for {1} must be numeric."
            If Not required Then message = "Line {0}: The entered value for {1} must be blank or numeric."

            RaiseEvent UpdateDetails(String.Format(message, lineNumber, columnName))
            Return New MethodResult(MethodResultStatus.Failed)


        ElseIf required AndAlso CDec(textToValidate) = 0 Then
            RaiseEvent UpdateDetails(String.Format("Line {0}: {1} cannot be zero.", lineNumber, columnName))
            Return New MethodResult(MethodResultStatus.Failed)

        Else
            Return New MethodResult(MethodResultStatus.Successful)
        End If

    End Function


    ''' <summary>
    ''' Adds the error only if the same column, code and parent code is not already listed.
    ''' </summary>
    Protected Sub AddInvalidCodeError(columnName As String, code As String, parentCode As String, errMsg As String)

        Dim existing = _validationErrors.Where(Function(v) v.Name = columnName And v.Code = code And v.ParentCode = parentCode)

        If existing Is Nothing OrElse existing.Count = 0 Then
            _validationErrors.Add(New ValidationErrors With {.Name = columnName, .Code = code, .ParentCode = parentCode, .ErrorMessage = errMsg})
        End If

    End Sub
    ''' <summary>
    ''' Keeps the first Id stored for a key; later calls with the same key are ignored.
    ''' </summary>
    Protected Sub AddValidCodeToMappingObject(columnName As String, code As String, parentCode As String, id As Integer)

        Dim existing = _validCodeToIdMap.Where(Function(v) v.Name = columnName And v.Code = code And v.ParentCode = parentCode)
        If existing Is Nothing OrElse existing.Count = 0 Then
            _validCodeToIdMap.Add(New ValidCodeToIdMap With {.Name = columnName, .Code = code, .ParentCode = parentCode, .Id = id})
        End If

    End Sub

    ''' <summary>
    ''' Reads the code from the field's column and the parent code from the column named by the
    ''' field's ParentName, then looks up the mapped Id.
    ''' </summary>
    Protected Function GetIdFromMappingObject(fieldName As String, row As DataRow, parentFields As List(Of ItemField)) As Integer

        Dim code As String = row.NzStr(fieldName)
        Dim parentCode As String = row.NzStr((From f In parentFields Where f.Name = fieldName Select f.ParentName).FirstOrDefault)

        Return GetIdFromMappingObject(fieldName, code, parentCode)

    End Function
    ''' <summary>
    ''' When no mapping matches, FirstOrDefault returns a default structure, so the result is 0
    ''' rather than an exception.
    ''' </summary>
    Protected Function GetIdFromMappingObject(fieldName As String, code As String, parentCode As String) As Integer
        Return (From v In _validCodeToIdMap Where v.Name = fieldName And v.Code = code And v.ParentCode = parentCode).FirstOrDefault.Id

    End Function
    ''' <summary>
    ''' Runs the derived class's creation in one transaction with the object-event cache started.
    ''' Cancelling rolls back and drops the cache but returns Successful, so ImportFile then raises
    ''' ImportCancelled. A failed creation throws on purpose to reach the Catch, where the rollback
    ''' flag makes it return Failed quietly, leaving the detailed messages to the derived class. Any
    ''' other exception is reported in full through UpdateDetails.
    ''' </summary>
    Private Function CreateBusinessObjects() As IMethodResult

        RaiseEvent ShowMessage("Creating business objects...")

        Dim rollback As Boolean = False

        Try
            Using conn = _sysArgs.Db.CreateConnection()

                conn.Open()
                Dim tran As DbTransaction = conn.BeginTransaction
                ' Started after the transaction is opened; it is committed only after a successful
                ' commit and dropped on every other path.
                _sysArgs.ObjectEvents.CacheStart()

                'Create all the business object related records
                If CreateBusinessObjects(tran).Result <> MethodResultStatus.Successful Then rollback = True

                If CancelImport Then
                    tran.Rollback()
                    _sysArgs.ObjectEvents.CacheDrop()
                    Return New MethodResult(MethodResultStatus.Successful)
                ElseIf rollback Then
                    Throw New Exception
                Else
                    tran.Commit()
                    _sysArgs.ObjectEvents.CacheObjectTypeCommit()
                End If

            End Using

            Return New MethodResult(MethodResultStatus.Successful)

        Catch ex As Exception
            _sysArgs.ObjectEvents.CacheDrop()
            If rollback Then
                Return New MethodResult(MethodResultStatus.Failed)
            Else
                RaiseEvent UpdateDetails(String.Format("Error occurred creating records. {0}", ex.ToString))
                Return New MethodResult(ex)
            End If

        End Try


    End Function
#End Region

#Region "Structures"
    ''' <summary>
    ''' Describes one column of a file section. ColumnIndex is the column's position in its line or
    ''' section. FieldLength 0 turns off the length check. ParentName names the column that holds
    ''' the parent code used as part of the cache key.
    ''' </summary>
    Public Structure ItemField
        Dim Name As String
        Dim DataType As Type
        Dim ColumnIndex As Integer
        Dim BusinessObject As BaseBusinessClass
        Dim ParentName As String
        Dim FieldLength As Integer
        Dim IsRequired As Boolean
    End Structure

    ''' <summary>
    ''' One validated code and its Id; Name, Code and ParentCode together form the lookup key.
    ''' </summary>
    Protected Structure ValidCodeToIdMap
        Dim Name As String
        Dim Code As String
        Dim ParentCode As String
        Dim Id As Integer
    End Structure
    ''' <summary>
    ''' One rejected code and the message to repeat for later lines that use it.
    ''' </summary>
    Protected Structure ValidationErrors
        Dim Name As String
        Dim Code As String
        Dim ParentCode As String
        Dim ErrorMessage As String
    End Structure
#End Region

End Class
