/*
 * Checks number rules applied inside the library on fixed sample strings, then checks the
 * admin-only group calls for the non-admin teacher account. Each refused call must answer with the
 * fixed message in AdminsOnly and create nothing.
 */
using Xunit;

namespace SMSManager.Tests
{
    /// <summary>The library's own rules: number filtering and the admin-only group calls.</summary>
    public sealed class RuleTests : PanelTests
    {
        public RuleTests(PanelFixture panel) : base(panel) { }

        const string AdminsOnly = "فقط حسابهای مدیریتی قادر به انجام این عملیات می باشند";

        [Fact]
        public void FilterNumbers_splits_on_separators_and_drops_invalid_numbers()
        {
            // The Persian comma and semicolon separate numbers as the comma does. Dashes, brackets
            // and spaces inside a number are dropped, 12345 is dropped as too short, and every
            // kept number loses its leading zero.
            string numbers = "09121234567،09351234567؛0912-123-4568,12345,(0913) 123 4567";
            Mobile.FilterNumbers(ref numbers);
            Assert.Equal("9121234567,9351234567,9121234568,9131234567", numbers);
        }

        [Fact]
        public void FilterNumbers_removes_repeated_numbers_only_when_asked()
        {
            string kept = "09121234567,09351234567,09121234567", removed = kept;
            Mobile.FilterNumbers(ref kept);
            // Passing true removes the later repeat and keeps the first occurrence in its place.
            Mobile.FilterNumbers(ref removed, true);
            Assert.Equal("9121234567,9351234567,9121234567", kept);
            Assert.Equal("9121234567,9351234567", removed);
        }

        /// <summary>
        /// A leading plus sign is dropped but the country code stays, giving 989121234567; a number
        /// that is too short is refused and left as it was.
        /// </summary>
        [Theory]
        [InlineData("0912123", false, "0912123")]
        [InlineData("09121234567", true, "9121234567")]
        [InlineData("(0912) 123-4567", true, "9121234567")]
        [InlineData("+98 912 123 4567", true, "989121234567")]
        public void IsTrueNumber_rejects_short_numbers_and_strips_leading_zeros(string number, bool valid, string result)
        {
            Assert.Equal(valid, Mobile.IsTrueNumber(ref number));
            Assert.Equal(result, number);
        }

        [Fact]
        public void Admin_only_group_calls_are_refused_for_an_account_that_is_not_an_admin()
        {
            Connect("teacher", "t-pass");
            Assert.False(Provider.IsAdmin);
            Assert.Equal(AdminsOnly, Groups.InsertMainGroup("پایه نهم", "xml"));
            Assert.Equal(AdminsOnly, Groups.RenameMainGroup("1", "پایه دهم", "xml"));
            Assert.Equal(AdminsOnly, MyGroupsSystem.Register("1", "09121234567"));
            // The teacher lists no main groups, so the refused insert created nothing.
            Assert.Equal(0, Read(Groups.GetMainGroups()).Rows.Count);
        }
    }
}
