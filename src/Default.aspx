<%@ Page MasterPageFile="~/ThreeColumn.master" Inherits="ViewStateStorageExamples._Default" %>
<asp:Content ContentPlaceHolderID="MiddleColumn" runat="server">
    <h2><%# Page.Title %></h2>
    <p>Each page shows the same employee grid and keeps its view state in a different place.</p>
</asp:Content>
