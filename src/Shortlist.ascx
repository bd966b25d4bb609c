<%@ Control Language="C#" AutoEventWireup="false" Inherits="Welnovel.DNN.Modules.DMX.Shortlist.Shortlist" %>
<asp:DataGrid id="dgFiles" runat="server" AutoGenerateColumns="false" ShowHeader="false" AllowPaging="true" OnPageIndexChanged="FileGridPageCommand">
  <Columns><asp:TemplateColumn><ItemTemplate>
    <%# IconHtml((string)Eval("Icon")) %> <%# Eval("Title") %>
    <div class="remarks" style="display:<%# ShowRemarks %>"><%# Eval("Remarks") %></div>
  </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
