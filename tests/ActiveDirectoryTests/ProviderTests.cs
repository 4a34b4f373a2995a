/*
 * Calls ADProvider's static methods directly against the test directory, with no controls created.
 * The tests cover counting by category, searches in subtree and one-level scope, group membership
 * beyond one page of members, lock state, splitting user names, formatting values and converting
 * between GUID and DN. The membership test swaps AD_DIRECTORY_FILE for a larger copy and restores
 * it afterwards.
 */
using System;
using System.DirectoryServices;
using System.IO;
using System.Linq;
using System.Threading;
using ActiveDirectory;
using Xunit;
using static ActiveDirectoryTests.Ui;

namespace ActiveDirectoryTests
{
    /// <summary>
    /// ADProvider's public calls on the test's own directory.
    /// </summary>
    public class ProviderTests
    {
        /// <summary>
        /// Calls Run once with an empty action before any test in this class starts; the tests
        /// themselves never call Run.
        /// </summary>
        static ProviderTests()
        {
            Run(() => { });
        }

        [Fact]
        public void CountsUsersComputersServersGroupsAndPrinters()
        {
            // Root counts cover the whole subtree; print queues are counted under Branch.
            Assert.Equal(3, ADProvider.GetCountOfItemsFromPath(Root, ADObjectCategory.User));
            Assert.Equal(2, ADProvider.GetCountOfItemsFromPath(Root, ADObjectCategory.Computer));
            Assert.Equal(1, ADProvider.GetCountOfItemsFromPath(Root, ADObjectCategory.Server));
            Assert.Equal(1, ADProvider.GetCountOfItemsFromPath(Root, ADObjectCategory.Group));
            Assert.Equal(1, ADProvider.GetCountOfItemsFromPath(Branch, ADObjectCategory.PrintQueue));
        }

        [Fact]
        public void SearchReturnsOnlyTheCategoryAskedFor()
        {
            var computers = ADProvider.GetObjectsFromPath(Root, SearchScope.Subtree, CancellationToken.None, null, ADObjectCategory.Computer);
            Assert.Equal(new[] { "PC1", "PC2", "SRV1" }, computers.Select(c => c.Name).OrderBy(n => n).ToArray());
            // A one-level search of Branch leaves out PC2, which lies deeper in the tree.
            var oneLevel = ADProvider.GetObjectsFromPath(Branch, SearchScope.OneLevel, CancellationToken.None, null, ADObjectCategory.Computer);
            Assert.Equal(new[] { "PC1", "SRV1" }, oneLevel.Select(c => c.Name).OrderBy(n => n).ToArray());
            Assert.Equal("Staff", ADProvider.GetObjectsFromPath(Root, SearchScope.Subtree, CancellationToken.None, null, ADObjectCategory.Group).Single().Name);
            // Computers are of class user too, and are left out of a search for users.
            var users = ADProvider.GetObjectsFromPath(Branch, SearchScope.Subtree, CancellationToken.None, null, ADObjectCategory.User);
            Assert.Equal(new[] { "Ann", "Ben" }, users.Select(c => c.Name).OrderBy(n => n).ToArray());
            // Unlike GetObjectsFromPath, these raw results also hold the container Sub next to the
            // users.
            var userResults = ADProvider.GetSearchResultsFromPath(Branch, SearchScope.OneLevel, null, ADObjectCategory.User);
            Assert.Equal(new[] { "Ann", "Ben", "Sub" }, userResults.Cast<SearchResult>().Select(r => r.Properties["name"][0].ToString()).OrderBy(n => n).ToArray());

            // Containers to browse through, or objects of the category.
            var children = ADProvider.GetSearchResultsFromPath(Branch, SearchScope.OneLevel, null, ADObjectCategory.PrintQueue);
            Assert.Equal(new[] { "P1", "Sub" }, children.Cast<SearchResult>().Select(r => r.Properties["name"][0].ToString()).OrderBy(n => n).ToArray());
        }

        [Fact]
        public void GroupMembershipFollowsTheDirectory()
        {
            Assert.Equal("Staff", ADProvider.GetUserGroupMembership("LDAP://test.local/CN=Ann,OU=Branch,DC=test,DC=local", CancellationToken.None).Single().Name);
            Assert.Empty(ADProvider.GetUserGroupMembership("LDAP://test.local/CN=Ben,OU=Branch,DC=test,DC=local", CancellationToken.None));
            Assert.Equal("Ann", ADProvider.GetGroupMembership("LDAP://test.local/CN=Staff,OU=Branch,DC=test,DC=local", CancellationToken.None).Single().Name);

            // More members than the domain's page of 1000 are all read.
            string file = Environment.GetEnvironmentVariable("AD_DIRECTORY_FILE");
            // A copy of the directory gets 1001 extra users in Staff; with Ann that makes 1002,
            // more than one page.
            string large = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".ldif");
            File.WriteAllText(large, File.ReadAllText(file) + string.Concat(Enumerable.Range(0, 1001).Select(i =>
                "\ndn: CN=M" + i + ",OU=Branch,DC=test,DC=local\nobjectClass: user\nobjectCategory: CN=Person,CN=Schema,CN=Configuration,DC=test,DC=local\nmemberOf: CN=Staff,OU=Branch,DC=test,DC=local\n")));
            Environment.SetEnvironmentVariable("AD_DIRECTORY_FILE", large);
            try
            {
                Assert.Equal(1002, ADProvider.GetGroupMembership("LDAP://test.local/CN=Staff,OU=Branch,DC=test,DC=local", CancellationToken.None).Count);
            }
            finally
            {
                Environment.SetEnvironmentVariable("AD_DIRECTORY_FILE", file);
                File.Delete(large);
            }
        }

        [Fact]
        public void LockCheckOfASearchResultAsksForTheComputedState()
        {
            // The search does not load msDS-User-Account-Control-Computed.
            SearchResult[] users = ADProvider.GetSearchResultsFromPath(Branch, SearchScope.OneLevel, null, ADObjectCategory.User).Cast<SearchResult>().ToArray();
            // IsAccountLocked takes the SearchResult itself; Ben reads as locked and Ann does not.
            Assert.True(ADProvider.IsAccountLocked(users.Single(r => r.Properties["name"][0].ToString() == "Ben")));
            Assert.False(ADProvider.IsAccountLocked(users.Single(r => r.Properties["name"][0].ToString() == "Ann")));
        }

        [Fact]
        public void UserNamesSplitIntoDomainAndLogin()
        {
            // In the backslash form the domain comes before the login, and in the @ form after it.
            Assert.Equal("CORP", ADProvider.GetDomain(@"CORP\ann"));
            Assert.Equal("ann", ADProvider.GetLogin(@"CORP\ann"));
            Assert.Equal("test.local", ADProvider.GetDomain("ann@test.local"));
            Assert.Equal("ann", ADProvider.GetLogin("ann@test.local"));
        }

        [Fact]
        public void ProperlyFormattedReadsGuidsSidsAndFileTimes()
        {
            Guid guid = Guid.NewGuid();
            // Bytes from Guid.ToByteArray read back as the same GUID string.
            Assert.Equal(guid.ToString(), ADProvider.ProperlyFormatted(guid.ToByteArray()));
            DateTime when = new DateTime(2024, 3, 1, 12, 30, 0);
            // A file time becomes the short date and short time joined by a space; ToFileTime
            // treats this unspecified time as local, and the result matches the same local values.
            Assert.Equal(when.ToShortDateString() + " " + when.ToShortTimeString(), ADProvider.ProperlyFormatted(when.ToFileTime()));
            // long.MaxValue stands for no expiry and becomes "Never expires".
            Assert.Equal("Never expires", ADProvider.ProperlyFormatted(long.MaxValue));
            DirectoryEntry ann = new DirectoryEntry("LDAP://test.local/CN=Ann,OU=Branch,DC=test,DC=local");
            // The binary SID read from the entry is written in its S- string form.
            Assert.Equal("S-1-5-21-1-2-3-1001", ADProvider.ProperlyFormatted(ann.Properties["objectSid"][0]));
        }

        [Fact]
        public void GuidAndDnConvertBothWays()
        {
            string guid = ADProvider.ConvertDNtoGUID("LDAP://test.local/CN=Ann,OU=Branch,DC=test,DC=local");
            Assert.Equal("CN=Ann,OU=Branch,DC=test,DC=local", ADProvider.ConvertGuidToDn(guid));
        }
    }
}
