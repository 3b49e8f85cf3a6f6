<%@ Application Inherits="ASP.global_asax" ClassName="PortalApplication" %>
