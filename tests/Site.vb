Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' The tests share one site and one database: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The site that site.sh started, and its database, reached as the site's own classes reach it.
''' </summary>
Public NotInheritable Class Site
    Public Shared ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)

    Shared Sub New()
        AppDomain.CurrentDomain.SetData("DataDirectory", Path.Combine(Root, "src", "App_Data"))
    End Sub

    Private Shared Function FindRoot(ByVal dir As String) As String
        Do Until File.Exists(Path.Combine(dir, "site.sh"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return dir
    End Function

    Public Shared Function Data() As AuctionInfoDataContext
        Return New AuctionInfoDataContext()
    End Function

    ''' <summary>
    ''' Saves an auction with SaveItem, as ListItem does, with one picture a byte array given.
    ''' </summary>
    Public Shared Function SaveAuction(ByVal title As String, ByVal categoryID As Integer, ByVal ParamArray pictures As Byte()()) As Auction
        Dim item As New Auction With {.ownerID = Guid.NewGuid(), .title = title, .subTitle = title & " sub", .condition = "Used",
            .categoryID = categoryID, .startingDate = DateTime.Now, .startingPrice = 9.5D, .reserveAmount = 20D,
            .dimensions = "1x2", .description = "About " & title}
        Dim ship As New Shipping With {.Method = "Post", .Price = 3D, .DeliveryTime = 2, .Restrictions = "None"}
        Assert.True(New SaveItem().Save(item, ship, pictures.Select(Function(p) New Image With {.image = p}).ToList()))
        Return item
    End Function
End Class

''' <summary>
''' A browser over HTTP: keeps its cookies and posts a page's form back as the page's script would.
''' </summary>
Public Class Browser
    Private ReadOnly client As HttpClient
    Public Html As String
    Public Url As Uri

    Public Sub New()
        client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri("http://localhost:49447/")}
        client.DefaultRequestHeaders.UserAgent.ParseAdd("AuctionSiteTests")
    End Sub

    Public Function Open(ByVal path As String) As String
        Return Take(client.GetAsync(path).Result)
    End Function

    Public Function GetBytes(ByVal path As String) As Byte()
        Return client.GetByteArrayAsync(path).Result
    End Function

    ''' <summary>
    ''' Posts the page's hidden fields and the given ones, as a click on target would.
    ''' </summary>
    Public Function PostBack(ByVal target As String, ByVal argument As String, ByVal ParamArray fields As String()) As String
        Dim form = Hidden()
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Take(client.PostAsync(Url, New FormUrlEncodedContent(form)).Result)
    End Function

    Public Function PostFiles(ByVal fields As String(), ByVal files As Byte()()) As String
        Dim form As New MultipartFormDataContent()
        For Each kv In Hidden()
            form.Add(New StringContent(kv.Value), kv.Key)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form.Add(New StringContent(fields(i + 1)), fields(i))
        Next
        For i As Integer = 0 To files.Length - 1
            form.Add(New ByteArrayContent(files(i)), "Fileupload" & (i + 1), "picture" & (i + 1) & ".png")
        Next
        Return Take(client.PostAsync(Url, form).Result)
    End Function

    ''' <summary>
    ''' The name of the input of the given control that the page labels with title.
    ''' </summary>
    Public Function InputNamed(ByVal control As String, ByVal title As String) As String
        Dim name = "name=""(" & control & "\$[^""]*)"""
        Dim m = Regex.Match(Html, "<input[^>]*" & name & "[^>]*title=""" & title & """|title=""" & title & """><input[^>]*" & name)
        Return m.Groups(1).Value & m.Groups(2).Value
    End Function

    ''' <summary>
    ''' The page's text without tags, scripts and repeated white space.
    ''' </summary>
    Public Function Text() As String
        Dim plain = Regex.Replace(Regex.Replace(Html, "(?s)<script.*?</script>", ""), "<[^>]+>", " ")
        Return Regex.Replace(WebUtility.HtmlDecode(plain), "\s+", " ")
    End Function

    ''' <summary>
    ''' The postback target of the link that reads text, within control when one is given.
    ''' </summary>
    Public Function LinkTarget(ByVal text As String, Optional ByVal control As String = "") As String
        Return Regex.Match(Html, "__doPostBack\(&#39;(" & control & "[^&]*)&#39;,&#39;&#39;\)"">" & text & "</a>").Groups(1).Value
    End Function

    Public Sub SignIn(ByVal userName As String, ByVal password As String)
        Open("Login.aspx")
        PostBack("", "", "Login1$UserName", userName, "Login1$Password", password, "Login1$LoginButton", "Log In")
    End Sub

    ''' <summary>
    ''' Creates an approved member through Members.aspx.
    ''' </summary>
    Public Function CreateMember(ByVal userName As String, ByVal password As String, ByVal email As String, Optional ByVal approved As Boolean = True) As String
        Open("Members.aspx")
        Dim fields As New List(Of String) From {InputNamed("dvNew", "User name"), userName, "dvNew$txtPassword", password,
            InputNamed("dvNew", "Email"), email, InputNamed("dvNew", "Question"), "Colour?", InputNamed("dvNew", "Answer"), "Blue", InputNamed("dvNew", "Comment"), "made by a test"}
        If approved Then fields.AddRange({InputNamed("dvNew", "Approved"), "on"})
        Return PostBack(LinkTarget("Insert", "dvNew\$"), "", fields.ToArray())
    End Function

    ''' <summary>
    ''' Opens the auction's page and bids amount on it.
    ''' </summary>
    Public Function Bid(ByVal auctionID As Integer, ByVal amount As String) As String
        Open("AuctionDetail.aspx?auctionID=" & auctionID)
        Return PostBack("", "", "AuctionDetails1$textbox1", amount, "AuctionDetails1$button1", "Bid")
    End Function

    ''' <summary>
    ''' Fills ListItem.aspx as a seller would and submits it, with one picture a byte array given.
    ''' </summary>
    Public Function ListItem(ByVal title As String, ByVal categoryID As String, ByVal pictures As Byte()()) As String
        Open("ListItem.aspx")
        Return PostFiles({"DropDownList1", categoryID, "DropDownList2", "Used", "TextBox1", title, "TextBox2", title & " sub",
            "TextBox3", "12.50", "TextBox4", "20", "TextBox5", "30x20", "TextBox6", "Courier", "TextBox7", "4.25",
            "TextBox8", "3", "TextBox9", "Fragile", "txtDescription", "About " & title, "button2", "List the item"}, pictures)
    End Function

    Private Function Hidden() As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]*)""[^>]*value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        Return form
    End Function

    Private Function Take(ByVal response As HttpResponseMessage) As String
        Url = response.RequestMessage.RequestUri
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function
End Class
