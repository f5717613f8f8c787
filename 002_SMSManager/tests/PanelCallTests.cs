using System;
using System.Data;
using System.Linq;
using Xunit;

namespace SMSManager.Tests
{
    /// <summary>The library's calls, each against the panel stand-in.</summary>
    public sealed class PanelCallTests : PanelTests
    {
        /// <summary>
        /// xUnit passes the one fixture of the panel collection, so account data changed here, such
        /// as credit or a password, persists for later tests; balance checks are therefore made
        /// relative to a reading taken first.
        /// </summary>
        public PanelCallTests(PanelFixture panel) : base(panel) { }

        /// <summary>
        /// Cells are compared through ToString, so a value read from XML matches whatever type the
        /// column was given.
        /// </summary>
        static bool HasRow(DataTable t, int column, string value)
        {
            return t.Rows.Cast<DataRow>().Any(r => r[column].ToString() == value);
        }

        [Fact]
        public void GetAPI_takes_the_api_addresses_from_the_panel()
        {
            // With no user, Connect only runs GetAPI and skips CheckUser, so this test checks the
            // addresses alone.
            Connect(null, null);
            string root = "http://" + Local + "/";
            Assert.Equal(root, Provider.Domain);
            // The SMS address is expected to end in a slash and the voice address not; changing
            // either shape breaks these assertions.
            Assert.Equal(root + "SMANAGERAPI_SMS/", Provider.APIUri);
            Assert.Equal(root + "SMANAGERAPI_VOICE", Provider.BaseServiceAddress);
        }

        [Fact]
        public void GetAPI_refuses_a_wrong_code()
        {
            // Both addresses and the error are cleared first, so the assertions below prove that
            // the refused GetAPI set nothing, rather than finding values left by an earlier test.
            Provider.SetSmsAPI(string.Empty);
            Provider.SetVoiceAPI(string.Empty);
            Provider.Error = null;
            Provider.Domain = "https://" + Local;
            // RequireCode makes the licence code count; Connect always turns it off.
            Provider.RequireCode = true;
            Provider.GetAPI("wrong-code");
            Assert.Equal("https://" + Local, Provider.Domain);
            Assert.False(Provider.CanContinue);
            Assert.False(string.IsNullOrEmpty(Provider.Error));
            Assert.Equal(string.Empty, Provider.GetSmsAPI());
            Assert.Equal(string.Empty, Provider.GetVoiceAPI());
        }

        [Fact]
        public void CheckUser_and_GetUser_read_the_account()
        {
            Connect();
            // These values come from the admin line of the fixture's accounts file.
            Assert.Equal("مدیر مدرسه", User.Name);
            Assert.Equal("admin@school.test", User.Email);
            Assert.Equal("09120000001", User.Mobile);
            Assert.True(Provider.IsAdmin);

            User.Password = "wrong";
            // Error is cleared first so that a message left over from an earlier call cannot
            // satisfy the check below.
            Provider.Error = null;
            Assert.False(Functions.CheckUser());
            Assert.False(string.IsNullOrEmpty(Provider.Error));

            User.UserName = "teacher";
            User.Password = "t-pass";
            int code;
            Functions.GetUser(out code);
            // These tests expect 104 in the answer of each accepted call (GetUser here, Send and
            // Register below), and 102 for a refused send.
            Assert.Equal(104, code);
            Assert.Equal("teacher@school.test", User.Email);
            // GetUser replaces the account fields, IsAdmin included, so switching UserName and
            // Password switches the whole User state without a new Connect.
            Assert.False(Provider.IsAdmin);
        }

        [Fact]
        public void GetBalance_reads_credit_and_held_credit()
        {
            Connect("bursar", "b-pass");
            // The bursar account has credit 321.5 and held credit 12: GetBalance returns the first
            // and stores the second in HangedBalance.
            Assert.Equal(321.5m, Functions.GetBalance());
            Assert.Equal(12m, User.HangedBalance);
        }

        [Fact]
        public void ChangePassword_needs_the_current_password()
        {
            Connect("changer", "old-pass");
            // A wrong current password changes nothing, so the old password still logs in.
            Functions.ChangePassword("not-it", "new-pass");
            Assert.True(Functions.CheckUser());

            // The new password holds &, + and #. The failing check with "new" and the passing
            // check with the full text show that it reached the panel whole and was not cut at the
            // ampersand.
            Functions.ChangePassword("old-pass", "new&pass+#1");
            Assert.False(Functions.CheckUser());
            User.Password = "new";
            Assert.False(Functions.CheckUser());
            User.Password = "new&pass+#1";
            Assert.True(Functions.CheckUser());
        }

        [Fact]
        public void ChekURL_and_PublicFunction_reach_a_page()
        {
            // chekURL takes a host and port without a scheme; port 1 on loopback is expected to
            // refuse the connection, which gives false.
            Assert.True(Functions.chekURL(Local));
            Assert.False(Functions.chekURL("127.0.0.1:1"));
            Assert.Contains("<html>", Functions.PublicFunction("http://" + Local + "/any/page.html"));
        }

        [Fact]
        public void Send_charges_the_credit_and_lands_in_the_archive()
        {
            Connect();
            decimal before = Functions.GetBalance();
            string text = Unique("جلسه اولیا فردا ساعت ۱۰+۲ & حضور = الزامی");
            string answer = SMS.Send("tests", "1.0", "&Numbers=09121111111,09352222222", "3000123", text, "false");
            Assert.Equal("104", Cell(answer, 0));
            // Two numbers and a one-part message cost two points, so the balance drops by exactly
            // 2.
            Assert.Equal(before - 2, Functions.GetBalance());

            // Filtering by just one of the two numbers still finds the message, which is stored
            // once with both numbers in column 1.
            DataTable archive = Read(Functions.GetArchieve("1", "10", "09352222222", text));
            Assert.Equal(1, archive.Rows.Count);
            Assert.Equal("09121111111,09352222222", archive.Rows[0][1]);
            Assert.Equal("3000123", archive.Rows[0][2]);
            Assert.Equal(text, archive.Rows[0][3]);

            // 14 parts to 3 numbers is more than the teacher's 40 points: refused, nothing charged
            Connect("teacher", "t-pass");
            answer = SMS.Send("tests", "1.0", "&Numbers=09121111111,09122222222,09123333333", "3000123", new string('a', 153 * 14), "false");
            Assert.Equal("102", Cell(answer, 0));
            // The balance still equals the teacher's starting 40, so the refused send charged
            // nothing; this relies on no other test spending that account's credit.
            Assert.Equal(40m, Functions.GetBalance());
        }

        [Fact]
        public void Send_with_a_later_date_lands_in_the_later_archive()
        {
            Connect();
            // The balance is read first so that HangedBalance holds the current held credit before
            // the delayed send.
            Functions.GetBalance();
            decimal held = User.HangedBalance;
            string now = Unique("now"), later = Unique("later");
            SMS.Send("tests", "1.0", "&Numbers=09124444444", "3000123", now, "false");
            // The extra argument gives a later send date and time, which routes the message to the
            // later archive.
            SMS.Send("tests", "1.0", "&Numbers=09124444444", "3000123", later, "false", "1405/07/01 08:00");

            // The last two arguments bound the send date, and the scheduled message falls inside
            // that one-day range.
            DataTable rows = Read(Functions.GetArchieveLater("1", "10", "", later, "", "1405/07/01", "1405/07/02"));
            Assert.Equal(1, rows.Rows.Count);
            Assert.Equal("1405/07/01 08:00", rows.Rows[0][5]);
            // The message sent without a date never appears in the later archive.
            Assert.Equal(0, Read(Functions.GetArchieveLater("1", "10", "", now)).Rows.Count);
            // A start bound after the scheduled date excludes the message.
            Assert.Equal(0, Read(Functions.GetArchieveLater("1", "10", "", later, "", "1405/08/01")).Rows.Count);
            Functions.GetBalance();
            // The delayed one-part message to one number adds exactly one point to the held
            // credit.
            Assert.Equal(held + 1, User.HangedBalance);
        }

        [Fact]
        public void CountPoints_counts_without_charging()
        {
            Connect();
            decimal before = Functions.GetBalance();
            const string numbers = "&Numbers=09121111111,09121111111,09352222222";
            // The three numbers repeat one. With "true" the repeat counts once: 200 Latin
            // characters make 2 parts, so 2 numbers × 2 = 4. With "false" all three count, so 3 ×
            // 2 = 6.
            Assert.Equal("4", Cell(SMS.CountPoints(numbers, new string('a', 200), "true"), 3));
            Assert.Equal("6", Cell(SMS.CountPoints(numbers, new string('a', 200), "false"), 3));
            // With "1" the repeat also counts once. 70 Persian characters fit one part, giving 2 ×
            // 1 = 2, while 71 need two parts, giving 2 × 2 = 4. The point count is in column 3.
            Assert.Equal("2", Cell(SMS.CountPoints(numbers, new string('ب', 70), "1"), 3));
            Assert.Equal("4", Cell(SMS.CountPoints(numbers, new string('ب', 71), "1"), 3));
            // Counting never charges, so the balance is unchanged after all four counts.
            Assert.Equal(before, Functions.GetBalance());
        }

        [Fact]
        public void SendPrivate_counts_then_sends_each_message()
        {
            Connect();
            decimal before = Functions.GetBalance();
            string text = Unique("نمره ریاضی");
            string xml = "<Messages><Message Number=\"09125555555\" Text=\"" + text + "\" />" +
                         "<Message Number=\"09355555555\" Text=\"" + text + "\" /></Messages>";
            // With justcalc "true" the call only counts: two one-part messages give 2 points, and
            // the balance stays the same.
            Assert.Equal("2", Cell(SMS.SendPrivate("tests", "1.0", xml, "grid", justcalc: "true"), 3));
            Assert.Equal(before, Functions.GetBalance());

            // Without justcalc the same XML is sent: the answer code is 104 and 2 points are
            // charged.
            Assert.Equal("104", Cell(SMS.SendPrivate("tests", "1.0", xml, "grid"), 0));
            Assert.Equal(before - 2, Functions.GetBalance());
            // Each message is archived on its own, one per number, so filtering by one number
            // finds just one.
            Assert.Equal(2, Read(Functions.GetArchieve("1", "10", "", text)).Rows.Count);
            Assert.Equal(1, Read(Functions.GetArchieve("1", "10", "09355555555", text)).Rows.Count);
        }

        [Fact]
        public void Groups_are_created_renamed_listed_and_deleted()
        {
            Connect();
            string main = Cell(Groups.InsertMainGroup(Unique("پایه هفتم"), "گروه کاربران"), 2);
            Groups.RenameMainGroup(main, "پایه هشتم", "xml");
            // InsertSubGroup takes the main group's id as an int, so the id read from XML is
            // parsed.
            string sub = Cell(Groups.InsertSubGroup(int.Parse(main), "کلاس الف", "گروه کاربران"), 2);
            Groups.RenameSubGroup(sub, main, "کلاس ب", "xml");

            DataTable mains = Read(Groups.GetMainGroups());
            // Main groups list the id in column 0 and the name in column 1; sub-groups list the id
            // in column 0 and the name in column 2.
            Assert.Contains(mains.Rows.Cast<DataRow>(), r => r[0].ToString() == main && r[1].ToString() == "پایه هشتم");
            DataTable subs = Read(Groups.GetSubGroups(main));
            Assert.Equal(1, subs.Rows.Count);
            Assert.Equal(sub, subs.Rows[0][0]);
            Assert.Equal("کلاس ب", subs.Rows[0][2]);

            // Delete with a sub-group id removes only that sub-group; Delete with the main id
            // alone removes the main group.
            Groups.Delete(main, sub);
            Assert.Equal(0, Read(Groups.GetSubGroups(main)).Rows.Count);
            Assert.True(HasRow(Read(Groups.GetMainGroups()), 0, main));
            Groups.Delete(main);
            Assert.False(HasRow(Read(Groups.GetMainGroups()), 0, main));
        }

        /// <summary>
        /// A fresh main group and sub-group give the number tests an empty list to start from,
        /// which their exact counts rely on.
        /// </summary>
        string NewSubGroup()
        {
            string main = Cell(Groups.InsertMainGroup(Unique("دبیرستان"), "xml"), 2);
            return Cell(Groups.InsertSubGroup(int.Parse(main), "اولیا", "xml"), 2);
        }

        [Fact]
        public void MyGroupsSystem_registers_and_cancels_a_number()
        {
            Connect();
            string sub = NewSubGroup();
            // Register and Cancel answer with text that starts with 104 on success; GetNumbers
            // lists each number in column 0.
            Assert.StartsWith("104", MyGroupsSystem.Register(sub, "09126666666"));
            Assert.True(HasRow(Read(Functions.GetNumbers(sub)), 0, "09126666666"));
            Assert.StartsWith("104", MyGroupsSystem.Cancel(sub, "09126666666"));
            Assert.Equal(0, Read(Functions.GetNumbers(sub)).Rows.Count);
        }

        [Fact]
        public void Contacts_are_inserted_added_listed_and_deleted()
        {
            Connect();
            string sub = NewSubGroup();
            // Insert adds one named contact and returns its id in column 2, while Add puts a
            // comma-separated list under one name; the & in each name checks that names survive
            // the query.
            string id = Cell(Contacts.Insert(sub, "09127777777", "مخاطبین بدون عضویت", "علی & رضا"), 2);
            Contacts.Add(sub, "09358888888,09359999999", "xml", "Sara & Co");

            DataTable numbers = Read(Functions.GetNumbers(sub));
            Assert.Equal(3, numbers.Rows.Count);
            Assert.Contains(numbers.Rows.Cast<DataRow>(), r => r[0].ToString() == "09127777777" && r[1].ToString() == "علی & رضا");
            // The fourth argument filters by name and finds the two numbers that Add put under one
            // name.
            Assert.Equal(2, Read(Functions.GetNumbers(sub, "", "", "Sara & Co")).Rows.Count);
            // Read as page 2 with two rows per page, the three contacts leave one row.
            Assert.Equal(1, Read(Functions.GetNumbers(sub, "2", "2")).Rows.Count);

            // Deleting by contact id removes only that contact, leaving the two added together.
            Contacts.Delete(id);
            numbers = Read(Functions.GetNumbers(sub));
            Assert.Equal(2, numbers.Rows.Count);
            Assert.False(HasRow(numbers, 0, "09127777777"));
        }

        [Fact]
        public void Senders_are_added_activated_made_default_and_deleted()
        {
            Connect();
            // DeleteSender, SetDefualtSender and ActivateSender run only with the code required and valid
            Provider.RequireCode = true;
            Provider.IsCodeValid = true;
            // AddSender answers with the new sender's id in column 2 and its activation code in
            // column 3.
            string added = Senders.AddSender("30001234", "xml");
            string id = Cell(added, 2), code = Cell(added, 3);
            // GetSenders returns Sender objects rather than XML, so the id read as text is
            // compared with ID.ToString().
            Sender sender = Senders.GetSenders().Single(s => s.ID.ToString() == id);
            Assert.Equal(Senders.SenderStatus.New, sender.Status);
            Assert.True(sender.IsNumber);
            Assert.DoesNotContain(Senders.GetActivated(), s => s.ID == sender.ID);

            // A wrong activation code leaves the sender's status at New.
            Senders.ActivateSender(id, "wrong");
            Assert.Equal(Senders.SenderStatus.New, Senders.GetSenders().Single(s => s.ID == sender.ID).Status);
            Senders.ActivateSender(id, code);
            Assert.Equal(Senders.SenderStatus.Activated, Senders.GetActivated().Single(s => s.ID == sender.ID).Status);

            Senders.SetDefualtSender(id);
            Assert.True(Senders.GetSenders().Single(s => s.ID == sender.ID).ISDefult);
            Senders.DeleteSender(id);
            Assert.DoesNotContain(Senders.GetSenders(), s => s.ID == sender.ID);
        }

        [Fact]
        public void RemoteSystem_lists_closes_opens_adds_a_sender_and_charges()
        {
            Connect();
            // The RemoteSystem calls take the admin's name and password and act on the client
            // account, which GetPage lists.
            Assert.True(HasRow(Read(RemoteSystem.GetPage("hash", "admin", "secret")), 0, "client"));

            // "0" blocks the client's login and "1" allows it again; a CheckUser as the client
            // after each shows the effect.
            RemoteSystem.CloseOpenSite("hash", "admin", "secret", "client", "0");
            User.UserName = "client";
            User.Password = "c-pass";
            Assert.False(Functions.CheckUser());
            RemoteSystem.CloseOpenSite("hash", "admin", "secret", "client", "1");
            Assert.True(Functions.CheckUser());

            // User.Balance here belongs to the client, filled by the CheckUser just above.
            decimal before = User.Balance;
            RemoteSystem.Charge("hash", "admin", "secret", "", "client", "20");
            RemoteSystem.Charge("hash", "teacher", "t-pass", "", "client", "1000");   // not an admin: refused
            // Only the admin's charge of 20 counts; the teacher's charge of 1000 adds nothing.
            Assert.Equal(before + 20, Functions.GetBalance());

            RemoteSystem.AddSender("hash", "admin", "secret", "", "client", "50002000");
            // The sender added for the client is already activated, so it appears in GetActivated
            // while the client is logged in.
            Assert.Contains(Senders.GetActivated(), s => s.SenderName == "50002000");

            Provider.SetVoiceAPI("http://127.0.0.1:1/");   // the panel cannot be reached
            // With the voice address pointing at a closed port, Charge is expected to return a
            // non-empty answer rather than throw.
            Assert.NotEqual(string.Empty, RemoteSystem.Charge("hash", "admin", "secret", "", "client", "20"));
        }

        [Fact]
        public void Calls_go_through_the_configured_proxy()
        {
            try
            {
                proxy.UseProxy = true;
                proxy.ProxyServer = "127.0.0.1";
                proxy.ProxyPort = Panel.Server.Port.ToString();
                proxy.ProxyUser = "proxy-user";
                proxy.ProxyPassword = "proxy-pass";
                Provider.Domain = "panel.invalid.test";
                Provider.RequireCode = false;
                Provider.GetAPI("not-the-licence-code");
                Assert.True(Provider.CanContinue, Provider.Error);
                // The API address is still built from the domain that was given, not from the
                // proxy.
                Assert.Equal("http://panel.invalid.test/SMANAGERAPI_SMS/", Provider.APIUri);
                User.UserName = "bursar";
                User.Password = "b-pass";
                Assert.True(Functions.CheckUser(), Provider.Error);
                Assert.Equal(321.5m, User.Balance);
            }
            finally
            {
                // The proxy settings are cleared even when an assertion fails; Connect turns the
                // switch off, but it does not clear the server, port or credentials.
                proxy.UseProxy = false;
                proxy.ProxyServer = proxy.ProxyPort = proxy.ProxyUser = proxy.ProxyPassword = "";
            }
        }
    }
}
