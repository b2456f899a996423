<%@ Page Title="Orders" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Default.aspx.vb" Inherits="ASPVBGrid._Default" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <ej:Button ID="btnNovo" runat="server" Text="Novo" OnClick="btnNovo_Click" />
            <ej:Grid ID="OrdersGrid" runat="server" DataSourceID="OrderData" OnServerRowSelected="OnServerRowSelected">
                <Columns>
                    <ej:Column Field="OrderID" HeaderText="Order ID" />
                    <ej:Column Field="CustomerID" HeaderText="Customer ID" />
                    <ej:Column Field="EmployeeID" HeaderText="Employee" ForeignKeyField="EmployeeID" ForeignKeyValue="FirstName" />
                    <ej:Column Field="Freight" HeaderText="Freight" />
                    <ej:Column Field="ShipCity" HeaderText="Ship City" />
                </Columns>
            </ej:Grid>
            <ej:Dialog ID="dialogMaterijal" runat="server" Title="Materijal" ShowOnInit="false">
                <p>ID: <asp:Label ID="lblID" runat="server" /></p>
                <p>Grupa: <asp:DropDownList ID="ddlGrupaMaterijala" runat="server" /></p>
                <p>Materijal: <asp:TextBox ID="txtMaterijal" runat="server" /></p>
                <p>SB: <asp:TextBox ID="txtSB" runat="server" /></p>
                <p>Cijena: <asp:TextBox ID="txtCijena" runat="server" /></p>
                <p>Popust: <asp:TextBox ID="txtPopust" runat="server" /></p>
                <p>Zalihe: <asp:TextBox ID="txtZalihe" runat="server" /></p>
                <p>Opis: <asp:TextBox ID="txtOpis" runat="server" TextMode="MultiLine" /></p>
                <p><ej:Button ID="btnSave" runat="server" Text="Spremi" /></p>
                <p>Slika: <asp:Image ID="imgMat" runat="server" /></p>
                <p><asp:FileUpload ID="FileUpload1" runat="server" /> <asp:Button ID="btnUpload" runat="server" Text="Upload" /></p>
            </ej:Dialog>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:SqlDataSource ID="dropData" runat="server" ConnectionString="<%$ ConnectionStrings:Northwind %>" ProviderName="<%$ ConnectionStrings:Northwind.ProviderName %>"
        SelectCommand="SELECT EmployeeID, FirstName FROM Employees" />
    <asp:SqlDataSource ID="OrderData" runat="server" ConnectionString="<%$ ConnectionStrings:Northwind %>" ProviderName="<%$ ConnectionStrings:Northwind.ProviderName %>"
        SelectCommand="SELECT OrderID, CustomerID, EmployeeID, Freight, ShipCity FROM Orders" />
</asp:Content>
