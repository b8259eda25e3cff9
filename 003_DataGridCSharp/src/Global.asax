<%@ Application Inherits="DataGrid_CSharp.Global" Language="C#" %>
