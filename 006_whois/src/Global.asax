<%@ Application Inherits="whois.Global" Language="C#" %>
