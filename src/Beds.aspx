<%@ Page Language="C#" AutoEventWireup="false" Codebehind="Beds.aspx.vb" Inherits="Ch7_With_Data_List.Beds" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
  <HEAD>
    <title>Beds</title>
  </HEAD>
  <body>
    <form id="Form1" method="post" runat="server">
      <asp:Label id="Label1" runat="server">Bed types</asp:Label>
      <asp:RadioButtonList id="radBeds" runat="server" AutoPostBack="True" DataSource='<%# DsBeds1 %>' DataMember="Beds" DataTextField="BedType"></asp:RadioButtonList>
      <asp:CheckBoxList id="cblBeds" runat="server" AutoPostBack="True" DataSource='<%# DsBeds1 %>' DataMember="Beds" DataTextField="BedType"></asp:CheckBoxList>
      <asp:Label id="lblBed" runat="server"></asp:Label>
    </form>
  </body>
</HTML>
