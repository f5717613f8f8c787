using System;
using System.Data;
using System.IO;
using System.Text;
using PanelStub;
using Xunit;

// The library keeps its state in static fields: no two tests may run at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SMSManager.Tests
{
    /// <summary>Starts the SMS panel stand-in once, on a free port, with accounts written to a temp dir.</summary>
    public sealed class PanelFixture : IDisposable
    {
        public readonly PanelServer Server;
        readonly string dir = Path.Combine(Path.GetTempPath(), "sms-panel-tests-" + Guid.NewGuid().ToString("N"));

        public PanelFixture()
        {
            Directory.CreateDirectory(dir);
            string accounts = Path.Combine(dir, "accounts.txt");
            File.WriteAllLines(accounts, new[]
            {
                "# username,password,name,email,mobile,admin,credit,heldcredit",
                "admin,secret,مدیر مدرسه,admin@school.test,09120000001,true,1000,0",
                "teacher,t-pass,معلم پایه,teacher@school.test,09120000002,false,40,0",
                "bursar,b-pass,حسابدار,bursar@school.test,09120000003,false,321.5,12",
                "changer,old-pass,ناظم,changer@school.test,09120000004,false,0,0",
                "client,c-pass,مدرسه شعبه,client@school.test,09120000005,false,5,0",
            }, Encoding.UTF8);
            Server = new PanelServer(0, accounts);
            Server.Start();
        }

        public void Dispose()
        {
            Server.Stop();
            Directory.Delete(dir, true);
        }
    }

    [CollectionDefinition("panel")]
    public sealed class PanelCollection : ICollectionFixture<PanelFixture> { }

    [Collection("panel")]
    public abstract class PanelTests
    {
        protected readonly PanelFixture Panel;

        protected PanelTests(PanelFixture panel) { Panel = panel; }

        protected string Local { get { return "127.0.0.1:" + Panel.Server.Port; } }

        /// <summary>Points the library at the stand-in and, given a user, logs in. The licence check
        /// stays in the library; this call turns the requirement off before GetAPI.</summary>
        protected void Connect(string user = "admin", string password = "secret")
        {
            proxy.UseProxy = false;
            Provider.Domain = Local;
            Provider.RequireCode = false;
            Provider.GetAPI("not-the-licence-code");
            Assert.True(Provider.CanContinue, Provider.Error);
            User.UserName = user;
            User.Password = password;
            if (user != null) Assert.True(Functions.CheckUser(), Provider.Error);
        }

        /// <summary>The first table of a DataSet XML answer (an empty table when it has none).</summary>
        protected static DataTable Read(string xml)
        {
            var ds = new DataSet();
            ds.ReadXml(new StringReader(xml));
            return ds.Tables.Count > 0 ? ds.Tables[0] : new DataTable();
        }

        /// <summary>Column (by position) of the first row of the first table.</summary>
        protected static string Cell(string xml, int column) { return Read(xml).Rows[0][column].ToString(); }

        protected static string Unique(string text) { return text + " " + Guid.NewGuid().ToString("N").Substring(0, 8); }
    }
}
