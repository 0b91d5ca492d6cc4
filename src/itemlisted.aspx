<%@ Page Title="Item listed" %>
<%@ Register TagPrefix="uc" TagName="StepsCompleted" Src="~/StepsCompleted.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Item listed</title>
</head>
<body>
    <form id="form1" runat="server">
        <uc:StepsCompleted ID="StepsCompleted1" runat="server" />
    </form>
</body>
</html>
