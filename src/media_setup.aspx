<%@ Page AutoEventWireup="false" Inherits="MediaPlayer_Media_Setup" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Media Setup</title></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server" />
<asp:HyperLink ID="hpAddMedia" runat="server" NavigateUrl="Media_Add.aspx" Text="เพิ่มมีเดีย" />
<asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
<asp:GridView ID="Result" runat="server" AutoGenerateColumns="False" DataKeyNames="MediaID">
<Columns>
<asp:TemplateField HeaderText="มีเดีย"><ItemTemplate><asp:Label ID="MediaFileName" runat="server" /></ItemTemplate></asp:TemplateField>
<asp:BoundField DataField="inputname" HeaderText="ผู้เพิ่ม" />
<asp:BoundField DataField="updatename" HeaderText="ผู้แก้ไข" />
<asp:TemplateField HeaderText="สาขา"><ItemTemplate><asp:Label ID="MediaShopLink" runat="server" /></ItemTemplate></asp:TemplateField>
<asp:TemplateField HeaderText="ลบ"><ItemTemplate><asp:LinkButton ID="lnkDelete" runat="server" CommandName="cmDelete" Text="ลบ" /></ItemTemplate></asp:TemplateField>
</Columns>
</asp:GridView>
</ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
