<%@ Page Language="C#" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="Ch7_With_Data_List.WebForm1" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
  <HEAD>
    <title>Rooms</title>
  </HEAD>
  <body>
    <form id="Form1" method="post" runat="server">
      <asp:Label id="Label1" runat="server">Rooms</asp:Label>
      <asp:DataList id="dlRooms" runat="server">
        <ItemTemplate>
          <asp:LinkButton id="lnkRoom" runat="server" CommandName="Room" Text='<%# DataBinder.Eval(Container.DataItem, "Room") %>'></asp:LinkButton>
        </ItemTemplate>
      </asp:DataList>
      Bed code: <asp:Label id="lblBedCode" runat="server"></asp:Label>
      <br>
      <asp:HyperLink id="HyperLink1" runat="server" NavigateUrl="Beds.aspx">Beds</asp:HyperLink>
      <asp:HyperLink id="hylRoomsinGrid" runat="server">Rooms in a grid</asp:HyperLink>
    </form>
  </body>
</HTML>
