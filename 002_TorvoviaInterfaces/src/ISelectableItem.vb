Imports System.ComponentModel.DataAnnotations
Imports Dapper.Contrib.Extensions

''' <summary>
''' Introducing a Selected flag to data objects and result collections, will 
''' allow the user to pick which items will be returned for further processing.
''' </summary>
''' <remarks></remarks>
Public Interface ISelectableItem


    ''' <summary>
    ''' Computed keeps Dapper.Contrib from writing Selected in inserts and updates.
    ''' AutoGenerateField False keeps it out of automatically generated UI fields.
    ''' </summary>
    <Display(AutoGenerateField:=False)>
    <Computed>
    Property Selected() As Boolean


End Interface
