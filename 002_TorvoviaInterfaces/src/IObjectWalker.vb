Imports System.Collections
Imports System.Data

''' <summary>
''' Walks UI objects to apply translation and security for the current application user.
''' </summary>
Public Interface IObjectWalker


  ''' <summary>
  ''' Always is 0, the default value.
  ''' </summary>
  Enum BarItemVisibility
    Always
    Never
  End Enum

  Sub Init(ByVal sysArgs As ISystemArguments)
  Sub Init(ByVal sysArgs As ISystemArguments, ByVal translator As IObjectWalkerTranslator)

  ReadOnly Property IsInitialized As Boolean

  Function CreateTranslator() As IObjectWalkerTranslator
  Function CreateTranslator(ByVal translationId As Integer) As IObjectWalkerTranslator

  ReadOnly Property Translator As IObjectWalkerTranslator
  ReadOnly Property SecurityManager As IObjectWalkerSecurityManager


  ''' <summary>
  ''' AppUserId is Object, but the security manager's load calls take Integer, so callers must
  ''' convert it.
  ''' </summary>
  Property AppUserId() As Object


  ''' <summary>
  ''' The two Walk overloads differ by argument order: the type name comes first here, and the UI
  ''' object comes first in the other.
  ''' </summary>
  Sub Walk(ByVal parentTypeName As String, ByVal obj As Object)

  Sub WalkTranslation(ByVal obj As Object)

  Sub Walk(ByVal uiObject As Object, inheritingName As String)

  Sub WalkNode(ByVal rootObject As Object, ByVal uiObject As Object, ByRef inheritingName As String)
  Sub WalkChildren(ByVal uiObject As Object, ByVal childControlsProperty As String, ByVal inheritingName As String)
  Sub WalkChildNodes(ByVal uiObject As Object, ByVal childControlsProperty As String, ByVal rootObject As Object, ByVal inheritingName As String)

  Function FindControl(ByVal uiObject As Object, ByVal objSecurityNode As IObjectSecurityNode, ByVal userControlName As String) As Object

  Sub RefreshCache()

  Function GetCache() As Object
  Sub LoadCacheFromFile(ByVal fileName As String)
  Sub SaveInMemoryCacheToFile(ByVal fileName As String)


  Property TraceWriteOn As Boolean
  Property WriteMissingControlTypesToTrace As Boolean
  Property WriteTraceForTypeName As String


#Region "Import Methods - Translation"

  ''' <summary>
  ''' Import reports through IMethodResult, while the export calls return nothing.
  ''' </summary>
  Function ImportTranslationDataSet(ByVal fileName As String) As IMethodResult

#End Region

#Region "Export Translatable Controls Definitions"
  ''' <summary>
  ''' Exports a dataset used to update the translation system references for normal and PivotReporting translatable components
  ''' </summary>
  Sub ExportTranslatableControls(fileName As String)
#End Region

#Region "Export Translations"
  ''' <summary>
  ''' Exports all languages to xml file
  ''' </summary>
  Sub ExportTranslationDataSet(ByVal fileName As String)

  ''' <summary>
  ''' Exports a specific language to xml file
  ''' </summary>
  Sub ExportTranslationTypeDataSet(ByVal translationTypeId As Integer, fileName As String)

#End Region

#Region "ObjectEnabledAndVisibleStates_Reset"
  ''' <summary>
  ''' Used as part of the Delete Process in the UI
  ''' </summary>
  ''' <param name="obj">Data object to evaltuate what security specified controls are to be changed - set enabled and visibility to true for all controls</param>
  ''' <param name="objectSecurityNodes">IList of ObjectSecurityNodes (that difine the child control object type that when any 'security' changes, its parent object type's security needs to be re-evaluuated</param>
  Sub ObjectEnabledAndVisibleStatesReset(ByVal parentTypeName As String, ByVal obj As Object, ByVal objectSecurityNodes As Microsoft.VisualBasic.Collection)
#End Region

End Interface
