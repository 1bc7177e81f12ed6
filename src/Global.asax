<%@ Application Inherits="WebApplication_V2F.Global" %>
