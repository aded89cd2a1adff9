<%@ Control Inherits="ViewStateStorageExamples.SimpleGrid" %>
<asp:DataGrid ID="EmployeeGrid" runat="server" DataKeyField="EmployeeID" AutoGenerateColumns="False"
    AllowPaging="True" PageSize="10" AllowSorting="True"
    OnEditCommand="EmployeeGrid_EditCommand" OnCancelCommand="EmployeeGrid_CancelCommand"
    OnUpdateCommand="EmployeeGrid_UpdateCommand" OnDeleteCommand="EmployeeGrid_DeleteCommand"
    OnPageIndexChanged="EmployeeGrid_PageIndexChanged" OnSortCommand="EmployeeGrid_SortCommand">
    <PagerStyle Mode="NumericPages" />
    <Columns>
        <asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
        <asp:TemplateColumn HeaderText="Address" SortExpression="Address">
            <ItemTemplate><%# Eval("Address") %></ItemTemplate>
            <EditItemTemplate><asp:TextBox ID="Address" runat="server" Text='<%# Eval("Address") %>' /></EditItemTemplate>
        </asp:TemplateColumn>
        <asp:BoundColumn DataField="City" HeaderText="City" SortExpression="City" />
        <asp:BoundColumn DataField="Region" HeaderText="Region" SortExpression="Region" />
        <asp:BoundColumn DataField="PostalCode" HeaderText="PostalCode" SortExpression="PostalCode" />
        <asp:BoundColumn DataField="Country" HeaderText="Country" SortExpression="Country" />
        <asp:BoundColumn DataField="HomePhone" HeaderText="HomePhone" SortExpression="HomePhone" />
        <asp:TemplateColumn HeaderText="Notes">
            <ItemTemplate><%# Eval("Notes") %></ItemTemplate>
            <EditItemTemplate><asp:TextBox ID="Notes" runat="server" Text='<%# Eval("Notes") %>' /></EditItemTemplate>
        </asp:TemplateColumn>
        <asp:ButtonColumn CommandName="Delete" Text="Delete" />
    </Columns>
</asp:DataGrid>
