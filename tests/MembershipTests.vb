Imports System.Text.RegularExpressions

''' <summary>
''' Drives Members.aspx and Roles.aspx through a Browser and reads their GridView tables as text.
''' </summary>
Public Class MembershipTests

    ''' <summary>
    ''' The first two columns after the commands of a grid's rows, in order; a grid with no rows
    ''' is not rendered.
    ''' </summary>
    Private Shared Function Rows(ByVal b As Browser, ByVal grid As String) As List(Of String())
        ' The grid is found by its id attribute and cut at the next </table>. An absent grid gives
        ' an empty list.
        Dim start = b.Html.IndexOf("id=""" & grid & """")
        If start < 0 Then Return New List(Of String())
        Dim table = b.Html.Substring(start)
        table = table.Substring(0, table.IndexOf("</table>"))
        ' An optional leading cell of command links joined by &nbsp; is skipped. A cell holding
        ' markup, such as a checkbox, does not match [^<]*, so only plain text cells are captured.
        Return Regex.Matches(table, "<tr>\s*(?:<td>(?:<a[^>]*>[^<]*</a>(?:&nbsp;)?)+</td>)?<td>([^<]*)</td>(?:<td>([^<]*)</td>)?").Cast(Of Match)().
            Select(Function(m) {m.Groups(1).Value, m.Groups(2).Value}).ToList()
    End Function

    Public Shared Function RowIndex(ByVal b As Browser, ByVal grid As String, ByVal name As String) As Integer
        ' Returns -1 when the name is missing. The index feeds Edit$ and Delete$ arguments, so it
        ' assumes the rows keep the grid's row order.
        Return Rows(b, grid).FindIndex(Function(r) r(0) = name)
    End Function

    <Fact>
    Public Sub Members_are_created_once_each_and_sorted_by_the_column_clicked()
        Dim b As New Browser()
        b.CreateMember("zoe", "secret1", "a.zoe@example.com")
        b.CreateMember("adam", "secret1", "z.adam@example.com")
        ' The repeated user name must be refused, and the page shows the DuplicateUserName status.
        b.CreateMember("adam", "secret1", "other@example.com")
        Assert.Contains("DuplicateUserName", b.Html)

        b.Open("Members.aspx")
        b.PostBack("gvAll", "Sort$UserName")
        ' The second click on the same sort column must leave the names descending.
        b.PostBack("gvAll", "Sort$UserName")
        Dim names = Rows(b, "gvAll").Select(Function(r) r(0)).ToList()
        Assert.Equal(names.OrderByDescending(Function(n) n, StringComparer.CurrentCulture), names)
        Assert.True(names.IndexOf("zoe") < names.IndexOf("adam"))
        ' Emails are chosen so their order reverses the name order: a.zoe sorts before z.adam
        ' while zoe sorts after adam. Exactly one z.adam address shows the duplicate was not
        ' stored.
        b.PostBack("gvAll", "Sort$Email")
        Dim emails = Rows(b, "gvAll").Select(Function(r) r(1)).ToList()
        Assert.Equal(emails.OrderBy(Function(n) n, StringComparer.CurrentCulture), emails)
        Assert.Single(emails, "z.adam@example.com")
    End Sub

    <Fact>
    Public Sub A_member_is_found_listed_by_approval_approved_edited_and_deleted()
        Dim b As New Browser()
        b.CreateMember("pending", "secret1", "pending@example.com", approved:=False)
        b.CreateMember("member", "secret1", "member@example.com")

        ' An empty event target with the button's name and value posts like a click on Find.
        b.PostBack("", "", "txtFind", "pending", "btnFind", "Find")
        Assert.Equal({"pending"}, Rows(b, "gvFind").Select(Function(r) r(0)))
        b.PostBack("ddlApproved", "", "ddlApproved", "False")
        Assert.Equal({"pending"}, Rows(b, "gvApproval").Select(Function(r) r(0)))

        ' ddlApproved is sent as False on every post so gvApproval keeps listing unapproved
        ' members.
        b.PostBack("gvApproval", "Edit$" & RowIndex(b, "gvApproval", "pending"), "ddlApproved", "False")
        b.PostBack(b.LinkTarget("Update", "gvApproval\$"), "",
                   "ddlApproved", "False", b.InputNamed("gvApproval", "Approved"), "on")
        Assert.Empty(Rows(b, "gvApproval"))

        b.Open("Members.aspx")
        b.PostBack("gvAll", "Edit$" & RowIndex(b, "gvAll", "member"))
        b.PostBack(b.LinkTarget("Update", "gvAll\$"), "",
                   b.InputNamed("gvAll", "Email"), "new@example.com", b.InputNamed("gvAll", "Comment"), "edited", b.InputNamed("gvAll", "Approved"), "on")
        Assert.Contains({"member", "new@example.com"}, Rows(b, "gvAll"))

        ' The member must be gone both from the delete response and from a fresh load, while the
        ' other member remains.
        b.PostBack("gvAll", "Delete$" & RowIndex(b, "gvAll", "member"))
        Assert.Equal(-1, RowIndex(b, "gvAll", "member"))
        b.Open("Members.aspx")
        Assert.Equal(-1, RowIndex(b, "gvAll", "member"))
        Assert.NotEqual(-1, RowIndex(b, "gvAll", "pending"))
    End Sub

    <Fact>
    Public Sub Roles_are_created_counted_listed_for_a_member_and_deleted_with_their_members()
        Dim b As New Browser()
        b.CreateMember("roleuser", "secret1", "roleuser@example.com")
        For Each role In {"Buyers", "Sellers"}
            b.Open("Roles.aspx")
            ' Roles.aspx is reopened for each role so the insert link and form fields come from a
            ' fresh page.
            b.PostBack(b.LinkTarget("Insert", "dvNewRole\$"), "", b.InputNamed("dvNewRole", "Role"), role)
        Next
        ' The membership row is inserted directly, so Sellers counts one member and Buyers none.
        Site.Data().ExecuteCommand("INSERT INTO UsersInRoles (Username, Rolename, ApplicationName) VALUES ({0}, {1}, {2})", "roleuser", "Sellers", "/")

        b.Open("Roles.aspx")
        Assert.Equal({({"Buyers", "0"}), ({"Sellers", "1"})}, Rows(b, "gvRoles"))
        b.PostBack("", "", "txtUser", "roleuser", "btnShow", "Show")
        ' For roleuser, the unassigned Buyers checkbox is disabled and the assigned Sellers
        ' checkbox is checked.
        Assert.Matches("Buyers</td><td><span[^>]*><input [^>]*disabled=""disabled"" /></span></td><td>0<", b.Html)
        Assert.Matches("Sellers</td><td><span[^>]*><input [^>]*checked=""checked"" /></span></td><td>1<", b.Html)
        ' With chkAssigned on, only roles held by roleuser keep a checkbox row.
        b.PostBack("", "", "txtUser", "roleuser", "chkAssigned", "on", "btnShow", "Show")
        Assert.DoesNotMatch("Buyers</td><td><span", b.Html)
        Assert.Matches("Sellers</td><td><span", b.Html)

        ' Row 1 is Sellers, the second row in the order shown above. Deleting it must also remove
        ' its UsersInRoles rows.
        b.PostBack("gvRoles", "Delete$1", "txtUser", "roleuser", "chkAssigned", "on")
        Assert.Equal({({"Buyers", "0"})}, Rows(b, "gvRoles"))
        Assert.Equal(0, Site.Data().ExecuteQuery(Of Integer)("SELECT COUNT(*) FROM UsersInRoles WHERE Rolename = {0}", "Sellers").Single())
    End Sub
End Class
