Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

''' <summary>
''' Applies facility level security. When it is enabled, a user mapped to a facility is held to that
''' facility; otherwise any facility may be chosen.
''' </summary>
Public Class FacilityUserHelper

  Public Shared Function GetDefaultUserFacilityId(sysArgs As ISystemArguments, ByRef controlEnabled As Boolean) As Integer
    Return GetDefaultUserFacilityId(sysArgs, Nothing, controlEnabled)
  End Function

  ''' <summary>
  ''' Returns the facility to default to and sets controlEnabled to show whether the user may change
  ''' it. With security off, or no mapping for the user, the default comes from the user's options.
  ''' </summary>
  Public Shared Function GetDefaultUserFacilityId(sysArgs As ISystemArguments, tran As DbTransaction, ByRef controlEnabled As Boolean) As Integer
    Dim facilityId As Integer
    Try
      ' Takes tran so the lookups can run inside the caller's database transaction.
      Dim appReg = Registry.AppReg(sysArgs, tran)
      If Not appReg.EnableFacilityLevelSecurity Then
        controlEnabled = True 'can select any facility in UI
        facilityId = Registry.UserReg(sysArgs).UserDefaultFacilityId ' return the default set in the user options
        Return facilityId
      End If
      ' Find out which facility the user can create work orders for
      Dim mapper = New FacilityUserMapping(sysArgs, tran)
      Dim args As New FacilityUserMapping.FilterArguments
      args.AppUserId("=") = sysArgs.AppUserId
      If mapper.OpenRecordByFilterArguments(args).Result <> IMethodResult.MethodResultStatus.Success Then
        controlEnabled = True 'Dropdown enabled, therefore user will need to select a facility
        ' The user is not mapped to a facility. Get the default facility from their user options
        facilityId = Registry.UserReg(sysArgs).UserDefaultFacilityId
        Return facilityId
      End If
      'User is mapped to a site so make sure they are not allowed to change the facility and default it accordingly
      controlEnabled = False
      facilityId = mapper.FacilityId
      Return facilityId
    Catch ex As Exception
      ' Any exception goes to the caller, so a failed lookup never enables the control.
      Throw
    End Try
  End Function
  ''' <summary>
  ''' Get List of mapped Facility Id for this user.
  ''' </summary>
  ''' <param name="sysArgs">ISystemArgs</param>
  ''' <param name="controlEnabled">Enable flag</param>
  ''' <returns>List of Ids</returns>
  Public Shared Function GetMappedUserFacilityList(sysArgs As ISystemArguments, ByRef controlEnabled As Boolean) As List(Of Integer)

    ' Find out which facility the user can create work orders for
    If Not Registry.AppReg(sysArgs).EnableFacilityLevelSecurity Then
      controlEnabled = True ' dropdown enabled, therefore user will need to select a facility
      ' Nothing means no restriction, not an empty list. Callers must test for Nothing before
      ' using the list.
      Return Nothing
    End If
    Dim mapper = New FacilityUserMapping(sysArgs)
    Dim args As New FacilityUserMapping.FilterArguments
    args.AppUserId("=") = sysArgs.AppUserId
    If mapper.OpenRecordByFilterArguments(args).Result <> IMethodResult.MethodResultStatus.Success Then
      controlEnabled = True ' dropdown enabled, therefore user will need to select a facility
      ' The user is not mapped to a facility.
      Return Nothing
    End If
    'User is mapped to a site so make sure they are not allowed to change the facility and default it accordingly
    controlEnabled = False
    Dim facilityId As Integer = mapper.FacilityId

    ' The mapping yields one facility, so the list always holds exactly one entry.
    Return {facilityId}.ToList

  End Function
  ''' <summary>
  ''' Get single mapped Facility Id for this user.
  ''' </summary>
  ''' <param name="sysArgs">ISystemArgs</param>
  ''' <param name="controlEnabled">Enable flag</param>
  ''' <returns>List of Ids</returns>
  Public Shared Function GetMappedUserFacilityId(sysArgs As ISystemArguments, ByRef controlEnabled As Boolean) As Integer

    ' Find out if the user can select/view all facilities
    If Not Registry.AppReg(sysArgs).EnableFacilityLevelSecurity Then
      controlEnabled = True ' dropdown enabled, therefore user can select a facility
      ' Nothing is 0 for Integer, so security off and an unmapped user both return 0 with the
      ' control enabled. Callers cannot tell these two cases apart.
      Return Nothing
    End If
    Dim mapper As New FacilityUserMapping(sysArgs)
    Dim args As New FacilityUserMapping.FilterArguments
    args.AppUserId("=") = sysArgs.AppUserId
    If mapper.OpenRecordByFilterArguments(args).Result <> IMethodResult.MethodResultStatus.Success Then
      controlEnabled = True ' dropdown enabled, therefore user will need to select a facility
      ' The user is not mapped to any facility.
      Return 0
    End If
    'User is mapped to a site so make sure they are not allowed to change the facility and default it accordingly
    controlEnabled = False
    Return mapper.FacilityId
  End Function
  ''' <summary>
  ''' Set combobox enabled if user has access to all facilities
  ''' </summary>
  ''' <param name="sysArgs"></param>
  ''' <param name="controlEnabled">True if has all sites access</param>
  Public Shared Sub EnableUserFacilityDropDown(sysArgs As ISystemArguments, ByRef controlEnabled As Boolean)
    ' Find out if the user can select/view all facilities
    If Not Registry.AppReg(sysArgs).EnableFacilityLevelSecurity Then
      controlEnabled = True ' dropdown enabled, therefore user can select a facility
      Exit Sub
    End If
    Dim mapper As New FacilityUserMapping(sysArgs)
    Dim args As New FacilityUserMapping.FilterArguments
    args.AppUserId("=") = sysArgs.AppUserId
    ' Only HasAllFacilitiesAccess enables the dropdown. Success and any failure both leave it
    ' disabled.
    controlEnabled = (mapper.OpenRecordByFilterArguments(args).Result = IMethodResult.MethodResultStatus.HasAllFacilitiesAccess)
  End Sub

  ''' <summary>
  ''' Add additional facility level filtering for users with limited site access
  ''' </summary>
  ''' <param name="sysArgs">from caller</param>
  ''' <param name="tableName">name of related fact.FacilityUserMapping</param>
  ''' <param name="fieldName">name of fact.FacilityUsermapping field to add to filter parameters</param>
  ''' <param name="filterParams">passing this by reference</param>
  ''' <param name="alternativeParamenterName">field name used for alternative parameter name if required</param>
  Public Shared Sub AddFacilityFilterParameter(sysArgs As ISystemArguments, tableName As String, fieldName As String, ByRef filterParams As List(Of IFilterParameter), Optional alternativeParamenterName As String = "")
    Try
      ' Find out if the system level security is enabled
      If Not Registry.AppReg(sysArgs).EnableFacilityLevelSecurity Then Exit Sub
      ' Check if the user can select/view all facilities
      Dim mapper As New FacilityUserMapping(sysArgs)
      Dim args As New FacilityUserMapping.FilterArguments
      args.AppUserId("=") = sysArgs.AppUserId
      If String.IsNullOrEmpty(alternativeParamenterName) Then
        ' The parameter name falls back to the field name when none is given.
        alternativeParamenterName = fieldName
      End If
      If mapper.OpenRecordByFilterArguments(args).Result = IMethodResult.MethodResultStatus.Success Then
        ' Only a mapped user gets the filter. Any other status leaves filterParams unchanged; an
        ' exception goes to the caller.
        filterParams.Add(New FilterParameter(tableName, fieldName, DbType.Int32, mapper.FacilityId, "=", alternativeParamenterName))
      End If
    Catch ex As Exception
      Throw
    End Try
  End Sub

  ''' <summary>
  ''' Add Filter Argument
  ''' </summary>
  ''' <param name="sysArgs">ISystemArgs</param>
  ''' <param name="filterArgs">ByRef Filter Arguments</param>
  Public Shared Sub AddBusinessObjectFilterArgument(sysArgs As ISystemArguments, ByRef filterArgs As IFilterArguments)
    Try
      ' Find out if the system level security is enabled
      If Not Registry.AppReg(sysArgs).EnableFacilityLevelSecurity Then Exit Sub
      Dim propertyVals() = {"="}
      ' Check if the user can select/view all facilities
      Dim mapper As New FacilityUserMapping(sysArgs)
      Dim args As New FacilityUserMapping.FilterArguments
      args.AppUserId("=") = sysArgs.AppUserId
      If mapper.OpenRecordByFilterArguments(args).Result = IMethodResult.MethodResultStatus.Success Then
        ' Set by reflection, so the runtime type of filterArgs must have a FacilityId property
        ' indexed by the operator string, used here with "=". If the property is missing, the
        ' exception goes to the caller.
        filterArgs.GetType().GetProperty("FacilityId").SetValue(filterArgs, mapper.FacilityId, propertyVals)
      End If
    Catch ex As Exception
      Throw
    End Try
  End Sub
End Class
