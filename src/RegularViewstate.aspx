<%@ Page MasterPageFile="~/ThreeColumn.master" Inherits="ViewStateStorageExamples.RegularViewstate" %>
<%@ Register TagPrefix="uc" TagName="SimpleGrid" Src="~/SimpleGrid.ascx" %>
<asp:Content ContentPlaceHolderID="MiddleColumn" runat="server">
    <uc:SimpleGrid ID="SimpleGrid1" runat="server" />
</asp:Content>
