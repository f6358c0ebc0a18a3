<%@ Page Language="C#" Inherits="ToDo._Default" %>
