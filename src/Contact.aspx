<%@ Page Title="Contact" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Contact.aspx.vb" Inherits="ASPVBGrid.Contact" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Contact</h2>
    <p>Write to the ASPVBGrid team at aspvbgrid@localhost.</p>
</asp:Content>
