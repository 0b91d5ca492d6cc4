Imports System.ComponentModel
Imports System.Web.Security
Imports System.Collections.Generic

Namespace MembershipUtilities
''' <summary>
''' Data object used by ObjectDataSource for role management.
''' </summary>
<DataObject(True)> _
Public Class RoleDataObject

  <DataObjectMethod(DataObjectMethodType.Select, True)> _
  Public Shared Function GetRoles() As List(Of RoleData)
    ' With no user given, every role is returned with UserInRole set to False.
    Return GetRoles(Nothing, False)
  End Function

  ''' <summary>
  ''' If showOnlyAssignedRolls is True and userName is Nothing, the list is empty, because
  ''' userInRole stays False.
  ''' </summary>
  <DataObjectMethod(DataObjectMethodType.Select, False)> _
  Public Shared Function GetRoles(ByVal userName As String, ByVal showOnlyAssignedRolls As Boolean) As List(Of RoleData)

    Dim RoleData_list As New List(Of RoleData)

    Dim allRoles() As String = Roles.GetAllRoles()

    For Each role As String In allRoles

      Dim userInRole As Boolean = False
      'Only check what role a user is in if userName is set
      If userName IsNot Nothing Then
        userInRole = Roles.IsUserInRole(userName, role)
      End If

      'Should we show all roles or only those they are assigned to?
      If showOnlyAssignedRolls AndAlso Not userInRole Then Continue For

      'if we get here, we need to show the particular role

      'Figure out how many users are in it
      Dim usersInRole() As String = Roles.GetUsersInRole(role)

      'Add the role and user information to RoleData_list
      Dim rd As RoleData = New RoleData()
      rd.RoleName = role
      ' UserName is Nothing on every row when no user was given.
      rd.UserName = userName
      rd.UserInRole = userInRole
      ' This counts every user in the role, not just the given user.
      rd.NumberOfUsersInRole = usersInRole.Length
      RoleData_list.Add(rd)
    Next

    Return RoleData_list
  End Function
    <DataObjectMethod(DataObjectMethodType.Insert, True)> _
  Public Shared Sub Insert(ByVal roleName As String)
    ' Creating a role that already exists does nothing rather than raising an error.
    If Not Roles.RoleExists(roleName) Then
      Roles.CreateRole(roleName)
    End If
  End Sub

  ''' <summary>
  ''' Every user is removed from the role before DeleteRole runs.
  ''' </summary>
  <DataObjectMethod(DataObjectMethodType.Delete, True)> _
  Public Shared Sub Delete( ByVal roleName As String)
    'need to remove all users from the role
    Dim users As MembershipUserCollection = Membership.GetAllUsers()
    ' One-element array reused for each RemoveUsersFromRole call, so each call removes one user.
    Dim usersToRemove(0) As String
    For Each user As MembershipUser In users
      If Roles.IsUserInRole(user.UserName, roleName) Then
        usersToRemove(0) = user.UserName
        Roles.RemoveUsersFromRole(usersToRemove, roleName)
      End If 
    Next

    'now that no users fall into the role, delete it..
    Roles.DeleteRole(roleName)
  End Sub
End Class

Public Class RoleData

  Public Property NumberOfUsersInRole() As Integer
    Get
      Return _numberOfUsersInRole
    End Get
    Set(ByVal Value As Integer)
      _numberOfUsersInRole = Value
    End Set
  End Property
  Private _numberOfUsersInRole As Integer
  <DataObjectFieldAttribute(True)> _
Public Property RoleName() As String
    Get
      Return _roleName
    End Get
    Set(ByVal Value As String)
      _roleName = Value
    End Set
  End Property
  Private _roleName As String

  Public Property UserName() As String
    Get
      Return _userName
    End Get
    Set(ByVal Value As String)
      _userName = Value
    End Set
  End Property
  Private _userName As String

  Public Property UserInRole() As Boolean
    Get
      Return _userInRole
    End Get
    Set(ByVal Value As Boolean)
      _userInRole = Value
    End Set
  End Property
  Private _userInRole As Boolean

End Class

End Namespace
