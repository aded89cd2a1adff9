<%@ Page MasterPageFile="~/ThreeColumn.master" Inherits="ViewStateStorageExamples.SqlserverViewstate" %>
<%@ Register TagPrefix="uc" TagName="SimpleGrid" Src="~/SimpleGrid.ascx" %>
<asp:Content ContentPlaceHolderID="MiddleColumn" runat="server">
    <uc:SimpleGrid ID="SimpleGrid1" runat="server" />
</asp:Content>
