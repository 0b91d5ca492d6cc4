<%@ Control Inherits="AuctionSite_Starter_Kit.StepsCompleted" %>
<h3>Your item is listed.</h3>
<p>Buyers can now find it and bid on it. <a href="default.aspx">Back to the auctions</a></p>
