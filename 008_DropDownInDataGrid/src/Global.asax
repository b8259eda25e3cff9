<%@ Application Inherits="DropDownInDataGrid.Global" Language="C#" %>
