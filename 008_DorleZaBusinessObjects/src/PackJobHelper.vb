' Coordinates saving a pack job or template pack job together with its link row to a printing
' station area. It does this through two BusinessObjectHelper instances, both built from the same
' Mode and a name list ordered like the Mode values. SaveJob must be the entry point for a save:
' it calls SaveJobToArea first, then writes GraderId onto the job record. Both methods reject
' Editing mode and a zero PrintingStationAreaId, and do nothing when Id is 0. OldId lets the link
' step remove the previous job's link before adding the new one. Shared functions look up the pack
' job for a drop, read a job's paused flag, and copy a grader setup from another packrun or a
' template into a packrun.
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Public Class PackJobHelper
    ''' <summary>
    ''' Wraps the job record; its Id is the job being saved, and its ClassName forms the link
    ''' table's job id column name.
    ''' </summary>
    Private ReadOnly _busObjJobHelper As BusinessObjectHelper 'PackJobHelper
    ''' <summary>
    ''' Wraps the link record that ties a job to a printing station area; it is reused for every
    ''' open, delete and add.
    ''' </summary>
    Private ReadOnly _busObjJobToAreaHelper As BusinessObjectHelper 'PackJobToPrintingStationAreaHelper
    ''' <summary>
    ''' Previous job ids kept separately for Packing and Template modes, reached only through OldId
    ''' so each mode sees its own value.
    ''' </summary>
    Dim _oldJobId As Integer
    Dim _oldTemplateJobId As Integer
    Private _PrintingStationAreaId As Integer
    Dim _GraderId As Integer

    Public Property PrintingStationAreaId() As Integer
        Get
            Return _PrintingStationAreaId
        End Get
        Set(ByVal value As Integer)
            _PrintingStationAreaId = value
        End Set
    End Property

    Public Property GraderId() As Integer
        Get
            Return _GraderId
        End Get
        Set(ByVal value As Integer)
            _GraderId = value
        End Set
    End Property

    ''' <summary>
    ''' The values 0, 1 and 2 line up with the positions of the names passed to each
    ''' BusinessObjectHelper in the constructor.
    ''' </summary>
    Public Enum Mode
        Editing = 0
        Packing = 1
        Template = 2
    End Enum
    Dim _ControlMode As Mode

    Public Sub New(sysArgs As ISystemArguments, mode As Mode)
        ControlMode = mode

        ' Removing the spaces turns the names into "PackJob" and "TemplatePackJob", in the same
        ' order as Editing, Packing and Template.
        _busObjJobHelper = New BusinessObjectHelper(sysArgs, mode, {"Editing", "Pack Job".Replace(" ", ""), "Template Pack Job".Replace(" ", "")})
        _busObjJobToAreaHelper = New BusinessObjectHelper(sysArgs, mode, {"Editing", "Pack Job To Printing Station Area".Replace(" ", ""), "Template Pack Job To Printing Station Area".Replace(" ", "")})
    End Sub

    Private Property ControlMode() As Mode
        Get
            Return _ControlMode
        End Get
        Set(value As Mode)
            _ControlMode = value
        End Set
    End Property

    Public Property Id() As Object
        Get
            Return _busObjJobHelper.Id
        End Get
        Set(ByVal value As Object)
            _busObjJobHelper.Id = value
        End Set
    End Property

    ''' <summary>
    ''' In Editing mode the getter returns 0 and the setter discards the value, so only Packing and
    ''' Template keep an old id.
    ''' </summary>
    Public Property OldId() As Integer
        Get
            Select Case ControlMode
                Case Mode.Packing
                    Return _oldJobId
                Case Mode.Template
                    Return _oldTemplateJobId
                Case Else
                    Return 0
            End Select

        End Get
        Set(ByVal value As Integer)
            Select Case ControlMode
                Case Mode.Packing
                    _oldJobId = value
                Case Mode.Template
                    _oldTemplateJobId = value
            End Select

        End Set
    End Property

    Public ReadOnly Property JobClassName() As String
        Get
            Return _busObjJobHelper.ClassName
        End Get
    End Property

    Public ReadOnly Property JobObject() As BaseBusinessClass
        Get
            Return _busObjJobHelper.BusinessObject
        End Get
    End Property

    Public ReadOnly Property JobToAreaObject() As BaseBusinessClass
        Get
            Return _busObjJobToAreaHelper.BusinessObject
        End Get
    End Property

    ''' <summary>
    ''' Builds a filter on the job id column and the current area together; with class PackJob,
    ''' jobId 12 and area 3, it filters on PackJobId = 12 and PrintingStationAreaId = 3.
    ''' </summary>
    Public Function GetJobToAreaArgs(jobId As Integer) As IFilterArguments
        Dim filterArgs = New FilterArguments
        filterArgs.AddParameter(JobToAreaObject.TableName, JobClassName & "Id", DbType.Int32, jobId, "=")
        filterArgs.AddParameter(JobToAreaObject.TableName, "PrintingStationAreaId", DbType.Int32, PrintingStationAreaId, "=")
        Return filterArgs
    End Function

    Public Function DeleteJobToArea(jobId As Integer) As IMethodResult
        Dim filterArgs = GetJobToAreaArgs(jobId)
        ' If no link matching this job and the current area can be opened, Success is returned, so
        ' a missing link is not treated as an error.
        If JobToAreaObject.OpenRecordByFilterArguments(GetJobToAreaArgs(jobId)).Result <> IMethodResult.MethodResultStatus.Success Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        JobToAreaObject.EnforceDelete = True
        Return JobToAreaObject.DeleteRecordsByFilterArguments(filterArgs, True, False)
    End Function

    ''' <summary>
    ''' Adds a link only when none exists for the current Id and area, and leaves an existing link
    ''' untouched. For example, with OldId 5, Id 9 and area 3, and no (9, 3) link, it deletes the
    ''' (5, 3) link and then adds (9, 3).
    ''' </summary>
    Public Sub SaveJobToArea()
        If ControlMode = Mode.Editing Then Throw New Exception("Printing Station Area currently in Edit Mode.")

        If PrintingStationAreaId = 0 Then
            Throw New Exception("Printing Station Area not found.")
        End If

        ' Id is an Object compared late-bound with 0; with an Id of 0 the method returns without
        ' opening or changing any link.
        If Id = 0 Then Exit Sub


        Dim filterArgs = GetJobToAreaArgs(Id)
        With JobToAreaObject
            Dim result = .OpenRecordByFilterArguments(filterArgs)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                If OldId > 0 Then
                    ' The old link is removed before the new one is added, and a failed delete
                    ' throws, so no new link is created after it.
                    result = DeleteJobToArea(OldId)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
                End If

                .AddNew()
                ' Sets the link's columns by name through the helper's default indexer; the job
                ' column name comes from the class name, as in the filter.
                _busObjJobToAreaHelper(JobClassName & "Id") = Id
                _busObjJobToAreaHelper("PrintingStationAreaId") = PrintingStationAreaId
                result = .SaveRecord
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
            End If

        End With


    End Sub


    ''' <summary>
    ''' The link is saved before the job, so a link failure throws before GraderId is written to the
    ''' job record.
    ''' </summary>
    Public Sub SaveJob()
        If ControlMode = Mode.Editing Then Throw New Exception("Printing Station Area currently in Edit Mode.")

        If PrintingStationAreaId = 0 Then
            Throw New Exception("Printing Station Area not found.")
        End If

        If Id = 0 Then Exit Sub

        Me.SaveJobToArea()

        _busObjJobHelper("GraderId") = GraderId
        Dim result = JobObject.SaveRecord
        ' On LostRecord the job is reopened by Id, GraderId is applied again and the save is
        ' retried once. If the reopen fails, its result reaches the final check and is thrown.
        If result.Result = IMethodResult.MethodResultStatus.LostRecord Then
            result = JobObject.OpenRecord(Id)
            If result.Result = IMethodResult.MethodResultStatus.Success Then
                _busObjJobHelper("GraderId") = GraderId
                result = JobObject.SaveRecord
            End If
        End If

        ' Any non-success left at this point becomes an exception carrying the result's error
        ' message.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Finds the pack job linked to the area whose name equals dropCode within the given packrun.
    ''' If several rows match, only the first is used. Every failure is caught and returned as an
    ''' Exception result with the message rather than thrown.
    ''' </summary>
    Public Shared Function GetActivePackjobIdForDrop(ByVal sysArgs As ISystemArguments, ByVal dropCode As String, ByVal packrunId As Integer, ByRef packJobId As Integer) As IMethodResult
        Try
            Dim fa As New FilterArguments
            fa.AddParameter("[dbo].[PackJob]", "PackrunID", DbType.Int32, packrunId, "=")
            fa.AddParameter("[dbo].[PrintingStationArea]", "PrintingStationAreaName", DbType.String, dropCode, "=")

            Dim commandText = "SELECT " &
             "PackJob.PackrunID, " &
             "PrintingStationArea.PrintingStationAreaName, " &
             "PackJob.PackJobID, " &
             "PackJob.Paused " &
             "FROM PackJob " &
             "INNER JOIN PackJobToPrintingStationArea ON PackJob.PackJobID = PackJobToPrintingStationArea.PackJobId " &
             "INNER JOIN PrintingStationArea ON PackJobToPrintingStationArea.PrintingStationAreaId = PrintingStationArea.PrintingStationAreaId"

            Dim joinText = ""
            Dim sortText = ""
            ' The WHERE clause comes entirely from the filter; join and sort text stay empty
            ' because the joins are already written into commandText.
            Dim whereText = Data.CreateWhereFromArrayList(fa)

            Using cmd = Data.CreateCommand(sysArgs.Db, Nothing, fa, commandText, whereText, joinText, sortText)
                Dim dt = Data.ExecuteDataTable(sysArgs, Nothing, cmd)

                If dt.Rows.Count = 0 Then
                    Throw New Exception($"Packjob not set for drop {dropCode}")
                End If

                ' packJobId is assigned before the paused check, so a caller receiving the
                ' "paused" result still gets the job's id through the ByRef argument.
                packJobId = dt.Rows(0).NzInt("PackjobId")
                If CBool(dt.Rows(0)("Paused")) Then
                    Throw New Exception("Packjob is paused.")
                End If

            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Any exception while reading, including a missing row, returns True, so a failed read is
    ''' reported as paused.
    ''' </summary>
    Public Shared Function PackjobPaused(sysArgs As ISystemArguments, packJobId As Integer) As Boolean
        Try
            Dim cmdText = String.Format("SELECT PackJob.Paused FROM PackJob WHERE PackJob.PackJobID = {0}", packJobId)


            Using sqlCommand = DirectCast(sysArgs, SystemArguments).Db.GetSqlStringCommand(cmdText)
                Return Data.ExecuteScalar(Of Boolean)(sysArgs, cmdText, True)
            End Using
        Catch ex As Exception
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Clears the target packrun's pack jobs and then rebuilds them. In Packing mode they are
    ''' copied from the pack jobs of copiedPackrunId. In Template mode they come from the template
    ''' grader setup with id copiedPackrunId. In Editing mode neither case runs, so only the
    ''' deletion happens before Success is returned.
    ''' </summary>
    Public Shared Function CopyGraderSetUp(sysArgs As ISystemArguments,
                                    packrunId As Integer, copiedPackrunId As Integer,
                                    mode As Mode, includePartPallets As Boolean) As IMethodResult
        '////////////////////////////////////////////////////////////////////////
        '// Description:
        '//  Copy the existing pack job set up for the selected Pack run
        '//  into the current Pack run
        '//
        '// Parameters
        '// In:
        '//  sysArgs[ByVal]                  : system arguments object
        '//  packrunId[ByVal]                : Packrun Id
        '//  mode[ByVal]                     : Editing = Packing is closed
        '//                                  : 1 = Packing Mode
        '//                                  : 2 = Template Mode
        '/////////////////////////////////////////////////////////////////////

        sysArgs.ObjectEvents.CacheStart()
        ' On any exception the cache started above is dropped and the message is returned; the
        ' success path returns without dropping it.
        Try

            ' delete pack job Information to copy into
            Dim packJob = New PackJob With {.EnforceDelete = True}
            ' The deletion runs before every check below, so a later validation failure returns
            ' after the target's pack jobs were already deleted.
            Dim result = packJob.DeleteRecordsByPackrunId(packrunId, True, False)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

            ' get the current packJobLite Details
            Dim packrun = New Packrun(sysArgs)
            ' Template mode opens the target packrun itself, for its GraderIds and Planting;
            ' Packing opens the source packrun, whose pack jobs and GraderIds are used.
            result = packrun.OpenRecord(If(mode = Mode.Template, packrunId, copiedPackrunId))
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

            Select Case mode
                Case Mode.Packing

                    If Application.SessionCache.PackingMode = PackingMode.PackingModeIndex.Palletised Then
                        If includePartPallets Then
                            Dim statuses As New List(Of Integer)
                            Dim statusList = ""
                            ' Allowed part-pallet statuses depend on settings: both flags true
                            ' gives {7, 1} ("packed or instore"); a packed-status setting alone
                            ' gives {7}; otherwise {1} ("instore").
                            If Application.SessionCache.PalletsCreatedInPackedStatus Then
                                statuses.Add(7) 'packedId
                                statusList = "packed"
                                If Application.SessionCache.SetToPackedWhenCopyingFromPackrun Then
                                    statuses.Add(1) 'instoreId
                                    statusList = "packed or instore"
                                End If
                            Else
                                statuses.Add(1) 'instoreId
                                statusList = "instore"
                            End If
                            ' Selects part pallets whose status is not in the allowed set; full
                            ' pallets are never checked here.
                            Dim partPalletsOfWrongStatus = From p In packrun.PackJobs Where Not statuses.Contains(p.Pallet.PalletStatusId) AndAlso p.Pallet.PartPallet

                            If partPalletsOfWrongStatus.Count > 0 Then
                                ' The question-style message lists each offending pallet's
                                ' LookupField, and it is returned as the result's error message
                                ' before any pack job is copied.
                                Throw New Exception($"The following pallets are not in the status {statusList} and will not be copied, would you like to continue?{vbCrLf}{String.Join(", ", partPalletsOfWrongStatus.Select(Function(p) p.Pallet.LookupField).ToArray())}")
                            End If

                        End If
                    End If

                    ' Each source pack job is copied into the target packrun through the shared
                    ' packJob object, passing on the part-pallet choice.
                    For Each pj In packrun.PackJobs
                        pj.CopyToNewPackjob(packJob, packrunId, packrun.GraderIds, includePartPallets)
                    Next

                Case Mode.Template

                    ' get the current templatePackJobLite Details
                    Dim templateGraderSetup As New TemplateGraderSetup(sysArgs)
                    result = templateGraderSetup.OpenRecord(copiedPackrunId)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

                    ' If validate growing method is required, check all products in the template have a matching
                    ' growing method before creating the template packjob
                    If Registry.AppReg(sysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                        ' Every template product's growing method must equal the target
                        ' planting's; the first mismatch throws before any template job is copied.
                        For Each pj In templateGraderSetup.TemplatePackJobs
                            If pj.Product.GrowingMethodId <> packrun.Planting.GrowingMethodId Then
                                Throw New Exception("Cannot add template. One or more products in the template have a growing method that does not match the planting.")
                            End If
                        Next
                    End If

                    For Each templatePackJob In templateGraderSetup.TemplatePackJobs

                        ' Unlike the Packing path, no part-pallet argument is passed when copying
                        ' template jobs.
                        templatePackJob.CopyToNewPackjob(packJob, packrunId, packrun.GraderIds)
                    Next
            End Select

            ' complete success
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            sysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try

    End Function


End Class
