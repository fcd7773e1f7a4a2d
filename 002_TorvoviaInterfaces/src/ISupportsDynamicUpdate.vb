Imports System.ComponentModel.DataAnnotations
Imports Dapper.Contrib.Extensions

''' <summary>
''' After an update from another place (and refresh)
''' set the change date time range which will be 
''' used in next dynamic update.
''' </summary>
''' <remarks></remarks>
Public Interface ISupportsDynamicUpdate


    ''' <summary>
    ''' fromDate and toDate bound the window, and tableOrViewName with fieldName name the
    ''' change-date column it applies to.
    ''' </summary>
    Sub SetDateRange(ByVal tableOrViewName As String, ByVal fieldName As String, ByVal fromDate As DateTime, ByVal toDate As DateTime)

    ''' <summary>
    ''' A date filter on a dynamic range (parameterTypeID), worked out when the filter is used.
    ''' </summary>
    Sub SetDynamicFilter(ByVal tableName As String, ByVal fieldName As String, ByVal dataType As System.Data.DbType, ByVal parameterTypeID As String, ByVal description As String)


End Interface
