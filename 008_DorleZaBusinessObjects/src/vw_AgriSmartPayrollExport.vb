' Reads the vw_AgriSmartPayrollExport view into DataTables, either one row per view row or grouped
' for a payroll export. Callers fill a FilterArguments, whose setters record column, type and
' operator through the base class, and pass it to ListAsDataTable or ListAsDataTableForExport.
' Both methods turn it into a WHERE clause with Data.CreateWhereFromArrayList and run the command
' with the system arguments and transaction given to the constructor. GetPropertysFieldName,
' FieldNames and the column-index enum map property names to view columns; each pair is equal or
' differs only in Id versus ID casing.
Imports System
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.CoolstoreMap

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_AgriSmartPayrollExport
		
		''' <summary>
		''' System arguments passed to every Data call in this class; only the constructor sets
		''' them.
		''' </summary>
		Private mSysArgs As ISystemArguments
		

		''' <summary>
		''' Passed with mSysArgs to Data.CreateCommand and Data.ExecuteDataTable so that both list
		''' methods can run under the caller's transaction.
		''' </summary>
		Private mdbTransaction As DbTransaction
		''' <summary>
		''' Used as the table argument in every filter call below and returned by TableName.
		''' </summary>
		Public Const TABLE_NAME As String = "vw_AgriSmartPayrollExport" 
		
    ''' <summary>
    ''' Maps a member's name to its view column; for example, a member named PackId yields "PackID".
    ''' Any name not listed throws NotSupportedException, so a new view column needs a case here as
    ''' well as an entry in FieldNames, both select strings and the enum.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "TeamMember"
                Return "TeamMember"
            Case "EmployeeId"
                Return "EmployeeID"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "JobId"
                Return "JobID"
            Case "JobIdentifier"
                Return "JobIdentifier"
            Case "Activity"
                Return "Activity"
            Case "PackId"
                Return "PackID"
            Case "UnitsRate"
                Return "UnitsRate"
            Case "UnPaidMinutes"
                Return "UnPaidMinutes"
            Case "DailyBonusThresholdUnits"
                Return "DailyBonusThresholdUnits"
            Case "BonusRate"
                Return "BonusRate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "PackStatusId"
                Return "PackStatusID"
            Case "PickerGroupId"
                Return "PickerGroupId" 	
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select	
    End Function

    ''' <summary>
    ''' Returns the class name, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance accessor for TABLE_NAME; it assigns the value through the property's implicit
    ''' return variable.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            TableName = TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Filter builder for this view. Each setter registers one condition through SetFilter, and
    ''' each getter reads the stored value back with GetFilterValue, passing "", 0 or Nothing as the
    ''' fallback value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub

            ''' <summary>
            ''' The optional arithOperator, "=" by default, is passed to SetFilter together with the
            ''' value; for example, TeamMember("&lt;&gt;") = "X" passes "&lt;&gt;" with "X". String
            ''' columns are sent as DbType.AnsiString.
            ''' </summary>
            <DisplayName("False"), RadPropertyKey("vw_AgriSmartPayrollExport", "TeamMember")> _
            Public Property TeamMember(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "TeamMember", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "TeamMember", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property EmployeeId(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "EmployeeID", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "EmployeeID", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' HarvestDate is filtered as AnsiString text rather than as a date, so its values are
            ''' passed as strings.
            ''' </summary>
            Public Property HarvestDate(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "HarvestDate", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "HarvestDate", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property JobId(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "JobID", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "JobID", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property JobIdentifier(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "JobIdentifier", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "JobIdentifier", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property Activity(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "Activity", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "Activity", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Integer columns are sent as DbType.Int32 and read back with 0 as the fallback.
            ''' </summary>
            Public Property PackId(Optional arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(Of Integer)(vw_AgriSmartPayrollExport.TABLE_NAME, "PackID", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
                End Set
            End Property

    ''' <summary>
    ''' Write-only list variant for the PackID column, using the SetFilter overload with two extra
    ''' "PackIds" name arguments. It has no getter, so the list cannot be read back through this
    ''' property.
    ''' </summary>
    Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
                SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
        End Set
    End Property

            ''' <summary>
            ''' UnitsRate, UnPaidMinutes, DailyBonusThresholdUnits and BonusRate are filtered as
            ''' AnsiString text, like the other string columns.
            ''' </summary>
            Public Property UnitsRate(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "UnitsRate", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "UnitsRate", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property UnPaidMinutes(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "UnPaidMinutes", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "UnPaidMinutes", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property DailyBonusThresholdUnits(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "DailyBonusThresholdUnits", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "DailyBonusThresholdUnits", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property BonusRate(Optional arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(vw_AgriSmartPayrollExport.TABLE_NAME, "BonusRate", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "BonusRate", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
                Get
                    ' Nothing as a DateTime fallback becomes DateTime.MinValue, because DateTime
                    ' is a value type.
                    Return GetFilterValue(Of DateTime)(vw_AgriSmartPayrollExport.TABLE_NAME, "CreatedDateTime", Nothing)
                End Get
                Set(ByVal value As DateTime)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
                End Set
            End Property
    
    ''' <summary>
    ''' Sets a from/to range on CreatedDateTime in a single SetDateRange call instead of two
    ''' operator-based filters.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
                SetDateRange(vw_AgriSmartPayrollExport.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
                    
            Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(Of Integer)(vw_AgriSmartPayrollExport.TABLE_NAME, "PackStatusID", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator)
                End Set
            End Property

    ''' <summary>
    ''' Write-only list variant for PackStatusID, built the same way as PackIds.
    ''' </summary>
    Public WriteOnly Property PackStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
                SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
        End Set
    End Property

            Public Property PickerGroupId(Optional arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(Of Integer)(vw_AgriSmartPayrollExport.TABLE_NAME, "PickerGroupId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator)
                End Set
            End Property

    ''' <summary>
    ''' Write-only list variant for PickerGroupId, built the same way as PackIds.
    ''' </summary>
    Public WriteOnly Property PickerGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
                SetFilter(vw_AgriSmartPayrollExport.TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator, "PickerGroupIds", "PickerGroupIds")
        End Set
    End Property


    End Class
		
		
		''' <summary>
		''' ListAsDataTable will load all objects that match the filter values as a DataTable	    
		''' </summary>
		Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

			' Empty columns and groupBy strings are passed to CreateCommand, so this select runs
			' ungrouped and returns one row per view row.
			Dim columns As String = String.Empty
			Dim groupBy As String = String.Empty

			'Get the select statement for the current view
			Const sqlSelect As String = "SELECT  dbo.vw_AgriSmartPayrollExport.TeamMember, dbo.vw_AgriSmartPayrollExport.EmployeeID, dbo.vw_AgriSmartPayrollExport.HarvestDate, dbo.vw_AgriSmartPayrollExport.JobID, dbo.vw_AgriSmartPayrollExport.JobIdentifier, dbo.vw_AgriSmartPayrollExport.Activity, dbo.vw_AgriSmartPayrollExport.PackID, dbo.vw_AgriSmartPayrollExport.UnitsRate, dbo.vw_AgriSmartPayrollExport.UnPaidMinutes, dbo.vw_AgriSmartPayrollExport.DailyBonusThresholdUnits, dbo.vw_AgriSmartPayrollExport.BonusRate, dbo.vw_AgriSmartPayrollExport.CreatedDateTime, dbo.vw_AgriSmartPayrollExport.PackStatusID, dbo.vw_AgriSmartPayrollExport.PickerGroupId FROM dbo.vw_AgriSmartPayrollExport"
			' Built from the conditions recorded in filterArgs; filterArgs is also passed to
			' CreateCommand alongside this clause.
			Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

			Try

            ' The command is disposed once ExecuteDataTable has returned the filled table.
            Using sqlCommand As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereClause, columns, groupBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCommand)
            End Using


    Catch ex As Exception
        ' Rethrows as a plain Exception that carries only the message, so callers see neither the
        ' original exception type nor its inner exception.
        Throw New Exception(ex.Message)
    End Try

    End Function
    		
		''' <summary>
		''' Stores the system arguments and transaction that both list methods pass to Data.
		''' </summary>
		Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
			MyBase.New()
			mSysArgs = sysArgs
			mdbTransaction = transaction
		End Sub
		
		Public Class FieldNames

			Public Const TeamMember As String = "TeamMember"
			Public Const EmployeeId As String = "EmployeeID"
			Public Const HarvestDate As String = "HarvestDate"
			Public Const JobId As String = "JobID"
			Public Const JobIdentifier As String = "JobIdentifier"
			Public Const Activity As String = "Activity"
			Public Const PackId As String = "PackID"
			Public Const UnitsRate As String = "UnitsRate"
			Public Const UnPaidMinutes As String = "UnPaidMinutes"
			Public Const DailyBonusThresholdUnits As String = "DailyBonusThresholdUnits"
			Public Const BonusRate As String = "BonusRate"
			Public Const CreatedDateTime As String = "CreatedDateTime"
			Public Const PackStatusId As String = "PackStatusID"
			Public Const PickerGroupId As String = "PickerGroupId"
		
	''' <summary>
	''' Selects every view column without the dbo.vw_AgriSmartPayrollExport prefix used in
	''' ListAsDataTable, in the same order as ToArray and the enum.
	''' </summary>
	Public Const OpenRecordSelect As String = "SELECT  TeamMember, EmployeeID, HarvestDate, JobID, JobIdentifier, Activity, PackID, UnitsRate, UnPaidMinutes, DailyBonusThresholdUnits, BonusRate, CreatedDateTime, PackStatusID, PickerGroupId FROM dbo.vw_AgriSmartPayrollExport"

    ''' <summary>
    ''' Returns the 14 column names in select order, so index n matches ListAsDataTableColumnIndex
    ''' value n; for example, index 6 is "PackID".
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return New String() {TeamMember, EmployeeId, HarvestDate, JobId, JobIdentifier, Activity, PackId, UnitsRate, UnPaidMinutes, DailyBonusThresholdUnits, BonusRate, CreatedDateTime, PackStatusId, PickerGroupId}
    End Function

		End Class
		
		''' <summary>
		''' Returns one row per distinct combination of team member, employee, date, job, activity
		''' and rate values, with Units = COUNT(DISTINCT PackID). For example, three matching view
		''' rows with PackIDs 5, 5 and 9 give Units = 2. CreatedDateTime, PackStatusID and
		''' PickerGroupId are not output, but they can still be filtered in the WHERE clause.
		''' </summary>
		Public Function ListAsDataTableForExport(ByVal filterArgs As IFilterArguments) As DataTable

			Dim columns As String = String.Empty
			Dim groupBy As String = String.Empty

			'Get the select statement for the current view
			Const sqlSelect As String = "SELECT TeamMember AS [Team Member], EmployeeID AS [Employee ID], HarvestDate AS Date, JobID AS [Job ID], JobIdentifier AS [Job Identifier], Activity, COUNT(DISTINCT PackID) AS Units, UnitsRate AS [Units Rate], UnPaidMinutes AS [Unpaid Minutes], DailyBonusThresholdUnits AS [Daily Bonus Threshold Units], BonusRate AS [Bonus Rate] FROM vw_AgriSmartPayrollExport"
			Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

    ' Every non-aggregated column in the select must appear here, or the SQL fails. The WHERE
    ' clause filters view rows before grouping, so filters limit which packs are counted.
    groupBy = "GROUP BY TeamMember, EmployeeID, HarvestDate, JobID, JobIdentifier, Activity, UnitsRate, UnpaidMinutes, DailyBonusThresholdUnits, BonusRate"

			Try

            ' Same CreateCommand call as in ListAsDataTable, but with groupBy filled in.
            Using sqlCommand As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereClause, columns, groupBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCommand)
            End Using

    Catch ex As Exception
        ' Rethrows with only the message, as ListAsDataTable does.
        Throw New Exception(ex.Message)
    End Try

    End Function

		
		''' <summary>
		''' Column positions in the table returned by ListAsDataTable. Positions 0 to 10 also line
		''' up with the export table, where position 6 holds Units instead of PackID; the export
		''' table has no columns 11 to 13.
		''' </summary>
		Public Enum ListAsDataTableColumnIndex

			TeamMember = 0
			EmployeeId = 1
			HarvestDate = 2
			JobId = 3
			JobIdentifier = 4
			Activity = 5
			PackId = 6
			UnitsRate = 7
			UnPaidMinutes = 8
			DailyBonusThresholdUnits = 9
			BonusRate = 10
			CreatedDateTime = 11
			PackStatusId = 12
			PickerGroupId = 13
		End Enum

End Class
