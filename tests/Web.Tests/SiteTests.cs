/*
 * Checks that a Site opened under a given user name serves the user table at the root and at
 * /Admin only for zendelor, and answers 401 to hanako and to an empty name. Each Site is disposed
 * when its using block ends.
 */
using System;
using Xunit;

namespace Web.Tests
{
    public class SiteTests
    {
        static void AssertUserList(Tuple<int, string> response)
        {
            // Item1 holds the status code and Item2 the page body, where both fixed rows must
            // appear.
            Assert.Equal(200, response.Item1);
            Assert.Contains("<tr><td>zendelor</td><td>zendelor@example.com</td></tr>", response.Item2);
            Assert.Contains("<tr><td>hanako</td><td>hanako@example.com</td></tr>", response.Item2);
        }

        [Fact]
        public void TheRootHandsTheRequestToMvcsDefaultRoute()
        {
            using (var site = new Site("zendelor"))
            {
                AssertUserList(site.Get("/"));
                AssertUserList(site.Get("/Default.aspx"));
            }
        }

        [Fact]
        public void AdminListsTheUsersToZendelorAlone()
        {
            using (var zendelor = new Site("zendelor"))
            using (var hanako = new Site("hanako"))
            using (var nobody = new Site(""))
            {
                AssertUserList(zendelor.Get("/Admin"));
                Assert.Equal(401, hanako.Get("/Admin").Item1);
                Assert.Equal(401, nobody.Get("/Admin").Item1);
                // With an empty name even the root is refused, while the first test showed
                // zendelor gets it.
                Assert.Equal(401, nobody.Get("/").Item1);
            }
        }
    }
}
