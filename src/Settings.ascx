<%@ Control Language="C#" AutoEventWireup="false" Inherits="Welnovel.DNN.Modules.DMX.Shortlist.Settings" %>
<%@ Register TagPrefix="dmx" Namespace="Welnovel.DNN.Modules.DMX.Shortlist.Controls" Assembly="WelnovelDNNModulesDMXShortlist" %>
<p>Root collection <dmx:FileDropDownSelect id="ddRootSelect" runat="server" /></p>
<p>Root pattern <asp:TextBox id="txtRootPattern" runat="server" /></p>
<p><asp:CheckBox id="chkAutoCreateRoot" runat="server" Text="Create the root automatically" /></p>
<p><asp:CheckBox id="chkAutoAddViewPermission" runat="server" Text="Add view permission" /></p>
<p><asp:CheckBox id="chkAutoAddAddPermission" runat="server" Text="Add add permission" /></p>
<p>Page size <asp:TextBox id="txtPageSize" runat="server" /></p>
<p>Sort <asp:TextBox id="txtSort" runat="server" /></p>
<p><asp:CheckBox id="chkShowRemarks" runat="server" Text="Show remarks" /></p>
<p>View <asp:DropDownList id="ddControlToLoad" runat="server" DataTextField="Name" DataValueField="Name" /></p>
