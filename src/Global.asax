<%@ Application Inherits="ASPVBGrid.Global_asax" %>
