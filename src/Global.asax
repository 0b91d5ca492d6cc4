<%@ Application Inherits="AuctionSite_Starter_Kit.Global_asax" %>
