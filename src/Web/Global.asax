<%@ Application Inherits="ToDo.MvcApplication" Language="C#" %>
