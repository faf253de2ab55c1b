<%@ Application Inherits="AldeVan.Global" %>
