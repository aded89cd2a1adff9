<%@ Control Inherits="ViewStateStorageExamples.NavBar" %>
<asp:Menu ID="NavMenu" runat="server" Orientation="Horizontal" StaticMenuItemStyle-HorizontalPadding="6px">
    <Items>
        <asp:MenuItem Text="Home" NavigateUrl="~/Default.aspx" />
        <asp:MenuItem Text="Regular" NavigateUrl="~/RegularViewstate.aspx" />
        <asp:MenuItem Text="Session" NavigateUrl="~/SessionViewstate.aspx" />
        <asp:MenuItem Text="Compressed" NavigateUrl="~/CompressedViewstate.aspx" />
        <asp:MenuItem Text="SqlServer" NavigateUrl="~/SqlserverViewstate.aspx" />
        <asp:MenuItem Text="Anthem" NavigateUrl="~/AnthemViewstate.aspx" />
    </Items>
</asp:Menu>
