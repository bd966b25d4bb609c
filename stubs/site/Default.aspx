<%-- Plain stand-in for DNN's host page; its code is stubs/DefaultPage.vb. --%>
<%@ Page Language="C#" AutoEventWireup="false" Inherits="DotNetNuke.Framework.DefaultPage" %>
<html>
<head runat="server"><title>Portal</title></head>
<body><form runat="server"><asp:PlaceHolder id="phPane" runat="server" /><asp:Button id="cmdUpdate" runat="server" Text="Update" /></form></body>
</html>
