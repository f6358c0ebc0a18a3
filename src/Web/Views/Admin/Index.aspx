<%@ Page Language="C#" Inherits="System.Web.Mvc.ViewPage<System.Web.Security.MembershipUserCollection>" %>
<!DOCTYPE html>
<html>
<head><title>Users</title></head>
<body>
    <h1>Users</h1>
    <table>
        <tr><th>Name</th><th>E-mail</th></tr>
        <% foreach (System.Web.Security.MembershipUser user in Model) { %>
        <tr><td><%: user.UserName %></td><td><%: user.Email %></td></tr>
        <% } %>
    </table>
</body>
</html>
