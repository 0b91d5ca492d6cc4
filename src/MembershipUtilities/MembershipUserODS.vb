' Adapts the ASP.NET Membership API to object data source controls: static methods marked as
' insert, delete, update and select operations create, remove, edit and list users. Every select
' overload funnels into the four-argument GetMembers, which either looks up one user by name or
' filters all users by approval state, then sorts by a column name with an optional DESC suffix.
' Results are MembershipUserWrapper objects, whose UserName override carries the key-field
' attribute. Updates fetch the current user, compare fields and call UpdateUser only when
' something differs.
Imports System.Web.Security
Imports System.ComponentModel
Imports System.Collections.Generic

Namespace MembershipUtilities

<DataObject(True)> _
Public Class MembershipUserODS

    ''' <summary>
    ''' Most parameters are accepted only so the data source's parameter set matches; only userName,
    ''' password, email, the question and answer, isApproved and comment are used.
    ''' </summary>
    <DataObjectMethod(DataObjectMethodType.Insert, True)> _
    Public Shared Sub Insert(ByVal userName As String, ByVal isApproved As Boolean, ByVal comment As String, ByVal lastLockoutDate As DateTime, ByVal creationDate As DateTime, ByVal email As String, ByVal lastActivityDate As DateTime, ByVal providerName As String, ByVal isLockedOut As Boolean, ByVal lastLoginDate As DateTime, ByVal isOnline As Boolean, ByVal passwordQuestion As String, ByVal lastPasswordChangedDate As DateTime, ByVal password As String, ByVal passwordAnswer As String)
        Dim mcs As MembershipCreateStatus
        Membership.CreateUser(userName, password, email, passwordQuestion, passwordAnswer, isApproved, mcs)

        ' A failed create throws with the status name as the message, for example
        ' DuplicateUserName; on success the user is re-read because CreateUser takes no comment,
        ' and the comment is saved in a second UpdateUser call.
        If mcs <> MembershipCreateStatus.Success Then
            'thrown an exception... 
            Throw New ApplicationException(mcs.ToString())
        Else
            'Retrieve the newly created user...
            Dim mu As MembershipUser = Membership.GetUser(userName)

            'Update any additional fields
            mu.Comment = comment

            'Persist the additional changes to the data store
            Membership.UpdateUser(mu)
        End If
    End Sub

    <DataObjectMethod(DataObjectMethodType.Delete, True)> _
    Public Shared Sub Delete(ByVal UserName As String)
        ' True asks the provider to delete the user's related data as well as the user.
        Membership.DeleteUser(UserName, True)
    End Sub

    ''' <summary>
    ''' lastActivityDate and lastLoginDate are accepted but never written; only comment, email and
    ''' approval are compared. GetUser returns Nothing for an unknown name, so this method expects
    ''' an existing user.
    ''' </summary>
    <DataObjectMethod(DataObjectMethodType.Update, True)> _
    Public Shared Sub Update(ByVal UserName As String, ByVal email As String, ByVal isApproved As Boolean, ByVal comment As String, ByVal lastActivityDate As DateTime, ByVal lastLoginDate As DateTime)
        'True if we re-save the record, false otherwise
        Dim needToSave As Boolean = False

        'Retrieve the MembershipUser instance
        Dim mu As MembershipUser = Membership.GetUser(UserName)

        'Check for changes in user values
        If mu.Comment Is Nothing OrElse mu.Comment.CompareTo(comment) <> 0 Then
            ' A stored Nothing comment always counts as changed, even when the new comment is also
            ' Nothing, so such a user is saved on every call.
            needToSave = True
            mu.Comment = comment
        End If

        ' String.CompareTo is case-sensitive and uses the current culture, so a change in letter
        ' case alone counts as an edit.
        If mu.Email Is Nothing OrElse mu.Email.CompareTo(email) <> 0 Then
            needToSave = True
            mu.Email = email
        End If

        If mu.IsApproved <> isApproved Then
            needToSave = True
            mu.IsApproved = isApproved
        End If

        If needToSave Then
            Membership.UpdateUser(mu)
        End If
    End Sub

    <DataObjectMethod(DataObjectMethodType.Update, False)> _
    Public Shared Sub Update(ByVal Username As String, ByVal isApproved As Boolean)

        'True if we re-save the record, false otherwise
        Dim needToSave As Boolean = False

        'Retrieve the MembershipUser instance
        Dim mu As MembershipUser = Membership.GetUser(Username)

        ' Same compare-then-save pattern as the fuller Update, limited to approval.
        If mu.IsApproved <> isApproved Then
            needToSave = True
            mu.IsApproved = isApproved
        End If

        If needToSave Then
            Membership.UpdateUser(mu)
        End If

    End Sub

    <DataObjectMethod(DataObjectMethodType.Select, False)> _
    Public Shared Function GetMembers() As List(Of MembershipUserWrapper)
        ' Defaults to both approval states, no single-user lookup, and UserName ascending, since a
        ' Nothing sortData falls back to UserName.
        Return GetMembers(True, True, Nothing, Nothing)
    End Function

    <DataObjectMethod(DataObjectMethodType.Select, True)> _
    Public Shared Function GetMembers(ByVal sortData As String) As List(Of MembershipUserWrapper)
        Return GetMembers(True, True, Nothing, sortData)
    End Function

    <DataObjectMethod(DataObjectMethodType.Select, False)> _
    Public Shared Function GetMembers(ByVal approvalStatus As Boolean, ByVal sortData As String) As List(Of MembershipUserWrapper)
        ' True selects only approved users and False only unapproved ones; this overload never
        ' returns both.
        If (approvalStatus = True) Then
            Return GetMembers(True, False, Nothing, sortData)
        Else
            Return GetMembers(False, True, Nothing, sortData)
        End If
    End Function

    <DataObjectMethod(DataObjectMethodType.Select, False)> _
    Public Shared Function GetMembers(ByVal returnAllApprovedUsers As Boolean, ByVal returnAllNotApprovedUsers As Boolean, ByVal usernameToFind As String, ByVal sortData As String) As List(Of MembershipUserWrapper)

        Dim users As New List(Of MembershipUserWrapper)

        ' Giving a name switches to a single lookup: the approval flags and sortData are ignored,
        ' and the list holds zero or one user.
        If (usernameToFind IsNot Nothing) Then
            'Call GetUser and retrieve a specific user's info.
            Dim user As MembershipUser = Membership.GetUser(usernameToFind)
            If (user IsNot Nothing) Then
                Dim newUser As New MembershipUserWrapper(user)
                users.Add(newUser)
            End If
        Else

            Dim allUsers As MembershipUserCollection = Membership.GetAllUsers()

            'Get all the users now...
            For Each user As MembershipUser In allUsers
                ' Both flags False yields an empty list; both True keeps every user.
                If (returnAllApprovedUsers AndAlso user.IsApproved) OrElse (returnAllNotApprovedUsers AndAlso Not user.IsApproved) Then
                    Dim newUser As New MembershipUserWrapper(user)
                    users.Add(newUser)
                End If
            Next

            'Sort the results
            If sortData Is Nothing Then sortData = "UserName"
            If sortData.Length = 0 Then sortData = "UserName"

            Dim sortColumn As String = sortData
            Const sortDirectionStringDESC As String = " DESC"

            ' Example: "Email DESC" is 10 characters, and removing the 5-character " DESC" leaves
            ' sortColumn "Email".
            If sortData.EndsWith(sortDirectionStringDESC) Then
                sortColumn = sortData.Substring(0, sortData.Length - sortDirectionStringDESC.Length)
            End If
            'sortColumn now contains the name of the column by which to sort


            'Do the sort
            Dim compObj As System.Comparison(Of MembershipUserWrapper) = Nothing
            Select Case (sortColumn)
                Case "UserName"
                    compObj = Function(lhs As MembershipUserWrapper, rhs As MembershipUserWrapper) lhs.UserName.CompareTo(rhs.UserName)
                Case "Email"
                    compObj = Function(lhs As MembershipUserWrapper, rhs As MembershipUserWrapper)
                                  ' A user with no email compares equal to everyone, so such users
                                  ' get no fixed place in an email sort.
                                  If lhs.Email Is Nothing Or rhs.Email Is Nothing Then
                                      Return 0
                                  Else
                                      Return lhs.Email.CompareTo(rhs.Email)
                                  End If
                              End Function
                Case "CreationDate"
                    compObj = Function(lhs As MembershipUserWrapper, rhs As MembershipUserWrapper) lhs.CreationDate.CompareTo(rhs.CreationDate)
                Case "IsApproved"
                    compObj = Function(lhs As MembershipUserWrapper, rhs As MembershipUserWrapper) lhs.IsApproved.CompareTo(rhs.IsApproved)
                Case "IsOnline"
                    compObj = Function(lhs As MembershipUserWrapper, rhs As MembershipUserWrapper) lhs.IsOnline.CompareTo(rhs.IsOnline)
                Case "LastLoginDate"
                    compObj = Function(lhs As MembershipUserWrapper, rhs As MembershipUserWrapper) lhs.LastLoginDate.CompareTo(rhs.LastLoginDate)
                ' An unrecognised column name sorts by UserName rather than failing.
                Case Else
                    'default sorting on username
                    compObj = Function(lhs As MembershipUserWrapper, rhs As MembershipUserWrapper) lhs.UserName.CompareTo(rhs.UserName)
            End Select

            'Sort back in the correct direction
            If sortData.EndsWith("DESC") Then
                ' Descending order is an ascending sort followed by Reverse. This check looks for
                ' DESC without the leading space, so "EmailDESC" is not stripped above, falls to
                ' the UserName default and is still reversed.
                users.Sort(compObj)
                users.Reverse()
            Else
                users.Sort(compObj)
            End If
        End If

        Return users
    End Function

End Class

''' <summary>
''' Copies a MembershipUser through the base constructor so it can be bound with UserName marked as
''' the key field.
''' </summary>
Public Class MembershipUserWrapper
    Inherits MembershipUser

    Public Sub New(ByVal mu As MembershipUser)
        MyBase.New(mu.ProviderName, mu.UserName, mu.ProviderUserKey, mu.Email, mu.PasswordQuestion, mu.Comment, mu.IsApproved, mu.IsLockedOut, mu.CreationDate, mu.LastLoginDate, mu.LastActivityDate, mu.LastPasswordChangedDate, mu.LastLockoutDate)
    End Sub

    Public Sub New(ByVal comment As String, ByVal creationDate As DateTime, ByVal email As String, ByVal isApproved As Boolean, ByVal lastActivityDate As DateTime, ByVal lastLoginDate As DateTime, ByVal passwordQuestion As String, ByVal providerUserKey As Object, ByVal userName As String, ByVal lastLockoutDate As DateTime, ByVal providerName As String)

        ' This constructor has no lockout or password-date parameters: it sets IsLockedOut to
        ' False and LastPasswordChangedDate to the current time.
        MyBase.New(providerName, userName, providerUserKey, email, passwordQuestion, comment, isApproved, False, creationDate, lastLoginDate, lastActivityDate, DateTime.Now, lastLockoutDate)

    End Sub

    ''' <summary>
    ''' DataObjectField(True) marks UserName as the key field that data-bound controls use to
    ''' identify a row.
    ''' </summary>
    <DataObjectFieldAttribute(True)> _
    Public Overrides ReadOnly Property UserName() As String
        Get
            Return MyBase.UserName
        End Get
    End Property

End Class

End Namespace
