// Stand-in for the SMS web panel, for tests and local runs: its state (in memory) and its pages.
// Answers are DataSet XML ("NewDataSet") that the library reads by column POSITION, so the column
// order of each table matters and no cell is left DBNull. A caller asking returntype (or switchTo)
// "string" gets plain text: each row's values joined by '|', one row a line.
// Codes: 104 done (and login ok), 101 wrong login, 102 not enough credit, 103 bad input, 105 not allowed.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace PanelStub;

public sealed partial class PanelServer
{
    const int Done = 104, BadLogin = 101, NoCredit = 102, BadInput = 103, Refused = 105;
    const string Active = "فعال", New = "جدید";   // (the third state, غیرفعال, is never set here)
    const string WrongLogin = "نام کاربری یا کلمه عبور اشتباه است", NotFound = "پیدا نشد", Invalid = "نامعتبر است";

    sealed class Account { public int Id; public string User, Pass, Name, Email, Mobile; public bool Admin, SiteOpen = true; public decimal Credit, Held; }
    sealed class Group { public int Id, MainId; public Account Owner; public string Name; }   // MainId 0: a main group
    sealed class Contact { public int Id; public Group Group; public string Number, Name; }
    sealed class SenderLine { public int Id; public Account Owner; public string Name, State, Code; public bool IsDefault; }
    sealed class Sent { public int Id, Points; public Account Owner; public string Numbers, Sender, Text, Date, Later; }

    readonly List<Account> accounts = new List<Account>();
    readonly List<Group> groups = new List<Group>();
    readonly List<Contact> contacts = new List<Contact>();
    readonly List<SenderLine> senders = new List<SenderLine>();
    readonly List<Sent> archive = new List<Sent>();
    readonly Random random = new Random();
    int lastId;

    int NextId() { return ++lastId; }

    /// <summary>Lines: username,password,name,email,mobile,admin(true/false),credit,heldcredit; '#' comments.</summary>
    void LoadAccounts(string file)
    {
        foreach (string line in File.ReadAllLines(file, Encoding.UTF8).Select(l => l.Trim()))
        {
            if (line.Length == 0 || line.StartsWith("#")) continue;
            string[] f = line.Split(',').Select(x => x.Trim()).ToArray();
            if (f.Length != 8) throw new FormatException("accounts file: 8 fields expected: " + line);
            accounts.Add(new Account
            {
                Id = NextId(), User = f[0], Pass = f[1], Name = f[2], Email = f[3], Mobile = f[4], Admin = bool.Parse(f[5]),
                Credit = decimal.Parse(f[6], CultureInfo.InvariantCulture), Held = decimal.Parse(f[7], CultureInfo.InvariantCulture),
            });
        }
    }

    /// <summary>A page throws it to refuse; Handle answers with its code and message.</summary>
    sealed class Refusal : Exception { public readonly int Code; public Refusal(int code, string message) : base(message) { Code = code; } }

    Reply Handle(Request r)
    {
        try { return Route(r); }
        catch (Refusal e) { return Answer(r, e.Code, e.Message); }
    }

    Reply Route(Request r)
    {
        Form f = r.Form;
        switch (r.Page.ToLowerInvariant())
        {
            case "apilink.aspx": return Xml(Table("API", "SmsAPI", "VoiceAPI").Row("SMANAGERAPI_SMS", "SMANAGERAPI_VOICE"));
            case "login.ashx": return Login(f);
            case "getbalance.ashx": return Balance(f);
            case "changepassword.ashx": return ChangePassword(f);
            case "sendsms.aspx": return SendSms(r, false);
            case "countsms.aspx": return SendSms(r, true);
            case "sendsmsxml.aspx": return SendXml(r);
            case "archive.ashx": return Archive(r, false);
            case "archivelater.ashx": return Archive(r, true);
            case "mygroups.ashx": return MyGroups(r);
            case "groups.ashx": return Membership(r);
            case "index.php":
            case "external.aspx":
                if (f["spAPI"].Equals("delContacts", StringComparison.OrdinalIgnoreCase)) return DeleteContacts(r);
                return f["spAPI"].Equals("addContacts", StringComparison.OrdinalIgnoreCase) ? AddContacts(r) : Answer(r, BadInput, "spAPI " + Invalid);
            case "getnumbers.ashx": return Numbers(r);
            case "senders.ashx": return SenderList(r);
            case "addsender.ashx": return AddSender(r);
            case "deletesender.ashx":
            case "setdefaultsender.ashx":
            case "activatesender.ashx": return SenderChange(r);
            case "getpage.aspx":
            case "setsiteperm.aspx":
            case "addsender.aspx":
            case "charguser.aspx": return Reseller(r);
            default: return new Reply("text/html", "<html><head><title>SMS panel</title></head><body><h1>SMS panel stand-in</h1></body></html>");
        }
    }

    Account Find(string user, string pass)
    {
        return accounts.FirstOrDefault(a => string.Equals(a.User, user, StringComparison.OrdinalIgnoreCase) && a.Pass == pass);
    }

    /// <summary>The account logged in with UserName and Password; a wrong login refuses the request.</summary>
    Account Known(Form f) { return Known(f["UserName"], f["Password"]); }

    Account Known(string user, string pass)
    {
        Account a = Find(user, pass);
        if (a == null) throw new Refusal(BadLogin, WrongLogin);
        return a;
    }

    Reply Login(Form f)
    {
        Account a = Find(f["UserName"], f["Password"]);
        DataTable result = Table("Result", "Code", "Message");
        if (a == null) return Xml(result.Row(BadLogin, WrongLogin));
        if (!a.SiteOpen) return Xml(result.Row(Refused, "دسترسی این حساب بسته است"));
        return Xml(result.Row(Done, "ورود موفق"), Table("User", "ID", "Name", "UserName", "Email", "Credit", "Mobile", "IsAdmin")
            .Row(a.Id, a.Name, a.User, a.Email, a.Credit, a.Mobile, a.Admin ? "True" : "False"));
    }

    /// <summary>[2] is the credit, or with State=2 the credit held for sends set for later.</summary>
    Reply Balance(Form f)
    {
        Account a = Find(f["UserName"], f["Password"]);
        DataTable t = Table("Balance", "Code", "UserName", "Value");
        return Xml(a == null ? t.Row(BadLogin, f["UserName"], 0) : t.Row(Done, a.User, f["State"] == "2" ? a.Held : a.Credit));
    }

    Reply ChangePassword(Form f)
    {
        Account a = Find(f["UserName"], f["Password"]);
        if (a == null) return Plain(BadLogin + "|" + WrongLogin);
        if (f["NewPassword"].Length == 0) return Plain(BadInput + "|کلمه عبور جدید خالی است");
        a.Pass = f["NewPassword"];
        return Plain(Done + "|کلمه عبور تغییر کرد");
    }

    /// <summary>SendSMS.aspx and CountSMS.aspx.</summary>
    Reply SendSms(Request r, bool countOnly)
    {
        Form f = r.Form;
        Account a = Known(f);
        List<string> numbers = SplitNumbers(f["Numbers"], IsTrue(f["Rmduplicated"]));
        string text = f["MsgText"];
        if (numbers.Count == 0 || text.Length == 0) return Answer(r, BadInput, "شماره یا متن پیام خالی است");
        int points = Parts(text) * numbers.Count;
        if (countOnly) return Answer(r, Done, "امتیاز پیام", 0, "Points", points);
        if (points > a.Credit) return Answer(r, NoCredit, "اعتبار کافی نیست", 0, "Points", points);
        Sent s = Store(a, string.Join(",", numbers), f["Sender"], text, f["SendDateTime"].Trim(), points);
        return Answer(r, Done, "پیام ثبت شد", s.Id, "Points", points);
    }

    /// <summary>SendSMSXml.aspx: XMLstring holds the messages,
    /// &lt;Messages&gt;&lt;Message Number="0912..." Text="..." [Sender="..."] /&gt;&lt;/Messages&gt;; justCalc true/1 only counts.</summary>
    Reply SendXml(Request r)
    {
        Form f = r.Form;
        Account a = Known(f);
        var messages = new List<string[]>();   // number, text, sender
        try
        {
            var doc = new XmlDocument { XmlResolver = null };
            doc.LoadXml(f["XMLstring"]);
            foreach (XmlElement m in doc.GetElementsByTagName("Message"))
                messages.Add(new[] { Normalize(m.GetAttribute("Number")), m.GetAttribute("Text"), m.GetAttribute("Sender") });
        }
        catch (XmlException) { }
        messages.RemoveAll(m => m[0].Length == 0 || m[1].Length == 0);
        if (messages.Count == 0) return Answer(r, BadInput, "پیامی برای ارسال نیست");
        int points = messages.Sum(m => Parts(m[1]));
        if (IsTrue(f["justCalc"])) return Answer(r, Done, "امتیاز پیامها", 0, "Points", points);
        if (points > a.Credit) return Answer(r, NoCredit, "اعتبار کافی نیست", 0, "Points", points);
        int first = messages.Select(m => Store(a, m[0], m[2], m[1], "", Parts(m[1])).Id).ToList()[0];
        return Answer(r, Done, messages.Count + " پیام ثبت شد", first, "Points", points);
    }

    /// <summary>Charges the account and files the send; one set for later holds its points as held credit.</summary>
    Sent Store(Account a, string numbers, string sender, string text, string later, int points)
    {
        if (sender.Length == 0) sender = senders.Where(x => x.Owner == a && x.IsDefault).Select(x => x.Name).FirstOrDefault() ?? "";
        a.Credit -= points;
        if (later.Length > 0) a.Held += points;
        var s = new Sent
        {
            Id = NextId(), Owner = a, Numbers = numbers, Sender = sender, Text = text, Points = points, Later = later,
            Date = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture),
        };
        archive.Add(s);
        return s;
    }

    /// <summary>Archive.ashx, and ArchiveLater.ashx (sends set for later, Date..Date2 on that date). Empty filters
    /// are not applied; dates compare as text; newest first; paged.</summary>
    Reply Archive(Request r, bool later)
    {
        Form f = r.Form;
        Account a = Known(f);
        string receiver = Normalize(f["Receiver"]), text = f["Message"], sender = f["Sender"], from = f["Date"], to = f["Date2"];
        IEnumerable<Sent> rows = archive.Where(s => s.Owner == a && (!later || s.Later.Length > 0)).Reverse();
        if (receiver.Length > 0) rows = rows.Where(s => s.Numbers.Split(',').Contains(receiver));
        if (text.Length > 0) rows = rows.Where(s => s.Text.Contains(text));
        if (sender.Length > 0) rows = rows.Where(s => s.Sender == sender);
        if (!later && from.Length > 0) rows = rows.Where(s => s.Date.StartsWith(from));
        if (later && from.Length > 0) rows = rows.Where(s => string.CompareOrdinal(s.Later, from) >= 0);
        if (later && to.Length > 0) rows = rows.Where(s => string.CompareOrdinal(s.Later, to) <= 0 || s.Later.StartsWith(to));
        DataTable t = Table("Archive", "ID", "Numbers", "Sender", "Text", "Date", "SendDate", "Points");
        foreach (Sent s in Paged(rows, f)) t.Row(s.Id, s.Numbers, s.Sender, s.Text, s.Date, s.Later, s.Points);
        return Rows(r, t);
    }

    /// <summary>mygroups.ashx. Delete takes the main group in groupid, or with subgroupid that sub group of it.</summary>
    Reply MyGroups(Request r)
    {
        Form f = r.Form;
        Account a = Known(f);
        string name = f["groupname"].Trim();
        int id = Int(f["groupid"]), main = Int(f["maingroupid"]), sub = Int(f["subgroupid"]);
        string mode = f["mode"].ToLowerInvariant();
        Group g;
        switch (mode)
        {
            case "insertmain":
                return InsertGroup(r, a, 0, name);
            case "insertsub":
                return GroupOf(a, main, true) == null ? Answer(r, BadInput, "گروه اصلی " + NotFound) : InsertGroup(r, a, main, name);
            case "renamemain":
            case "renamesub":
                g = mode == "renamemain" ? GroupOf(a, id, true) : groups.FirstOrDefault(x => x.Owner == a && x.Id == id && x.MainId == main);
                if (g == null || name.Length == 0) return Answer(r, BadInput, "گروه یا نام " + Invalid);
                g.Name = name;
                return Answer(r, Done, "نام گروه تغییر کرد", g.Id);
            case "getmain":
                DataTable mains = Table("MainGroup", "ID", "Name", "SubGroups");
                foreach (Group x in groups.Where(x => x.Owner == a && x.MainId == 0)) mains.Row(x.Id, x.Name, groups.Count(s => s.MainId == x.Id));
                return Rows(r, mains);
            case "getsub":
                DataTable subs = Table("SubGroup", "ID", "MainID", "Name", "Contacts");
                foreach (Group x in groups.Where(x => x.Owner == a && x.MainId != 0 && (main == 0 || x.MainId == main)))
                    subs.Row(x.Id, x.MainId, x.Name, contacts.Count(c => c.Group == x));
                return Rows(r, subs);
            case "delete":
                g = sub != 0 ? groups.FirstOrDefault(x => x.Owner == a && x.Id == sub && x.MainId == id) : GroupOf(a, id, true);
                if (g == null) return Answer(r, BadInput, "گروه " + NotFound);
                groups.RemoveAll(x => x == g || x.MainId == g.Id);
                contacts.RemoveAll(c => !groups.Contains(c.Group));
                return Answer(r, Done, "گروه حذف شد", g.Id);
            default:
                return Answer(r, BadInput, "mode " + Invalid);
        }
    }

    /// <summary>A new group, or the one of that name already there (a repeated insert is harmless).</summary>
    Reply InsertGroup(Request r, Account a, int main, string name)
    {
        if (name.Length == 0) return Answer(r, BadInput, "نام گروه خالی است");
        Group g = groups.FirstOrDefault(x => x.Owner == a && x.MainId == main && x.Name == name);
        if (g != null) return Answer(r, Done, "این گروه از قبل هست", g.Id);
        groups.Add(g = new Group { Id = NextId(), MainId = main, Owner = a, Name = name });
        return Answer(r, Done, "گروه ثبت شد", g.Id);
    }

    Group GroupOf(Account a, int id, bool mainGroup)
    {
        return groups.FirstOrDefault(x => x.Owner == a && x.Id == id && (x.MainId == 0) == mainGroup);
    }

    /// <summary>Groups.ashx, no login: mode register|cancel puts number in or out of sub group groupnum.</summary>
    Reply Membership(Request r)
    {
        Group g = groups.FirstOrDefault(x => x.MainId != 0 && x.Id == Int(r.Form["groupnum"]));
        string number = Normalize(r.Form["number"]), mode = r.Form["mode"].ToLowerInvariant();
        if (g == null || number.Length == 0 || mode != "register" && mode != "cancel") return Answer(r, BadInput, "گروه یا شماره " + Invalid);
        Contact c = contacts.FirstOrDefault(x => x.Group == g && x.Number == number);
        if ((c == null) != (mode == "register")) return Answer(r, BadInput, mode == "register" ? "شماره عضو است" : "شماره عضو نیست");
        if (c == null) contacts.Add(c = new Contact { Id = NextId(), Group = g, Number = number, Name = "" });
        else contacts.Remove(c);
        return Answer(r, Done, mode == "register" ? "عضویت ثبت شد" : "عضویت لغو شد", c.Id);
    }

    /// <summary>index.php?spAPI=addContacts and External.aspx: numbers (comma-separated) join sub group groupId;
    /// the new contacts' ids come back comma-separated.</summary>
    Reply AddContacts(Request r)
    {
        Form f = r.Form;
        Account a = Known(f);
        Group g = GroupOf(a, Int(f["groupId"]), false);
        List<string> numbers = SplitNumbers(f["numbers"], true);
        if (g == null || numbers.Count == 0) return Answer(r, BadInput, "گروه یا شماره " + Invalid);
        var ids = new List<int>();
        foreach (string n in numbers.Where(n => !contacts.Any(c => c.Group == g && c.Number == n)))
        {
            contacts.Add(new Contact { Id = NextId(), Group = g, Number = n, Name = f["name"] });
            ids.Add(lastId);
        }
        return Answer(r, Done, ids.Count + " مخاطب ثبت شد", string.Join(",", ids));
    }

    /// <summary>index.php?spAPI=delContacts&amp;Id= (one id or several, comma-separated).</summary>
    Reply DeleteContacts(Request r)
    {
        Account a = Known(r.Form);
        var ids = r.Form["Id"].Split(',').Select(Int).ToList();
        int removed = contacts.RemoveAll(c => c.Group.Owner == a && ids.Contains(c.Id));
        return Answer(r, removed == 0 ? BadInput : Done, removed + " مخاطب حذف شد", r.Form["Id"]);
    }

    /// <summary>GetNumbers.ashx: contacts of sub group GSubId (all when empty), Search on number or name, paged.</summary>
    Reply Numbers(Request r)
    {
        Form f = r.Form;
        Account a = Known(f);
        string search = f["Search"], digits = Normalize(search).TrimStart('0');
        IEnumerable<Contact> rows = contacts.Where(c => c.Group.Owner == a && (f["GSubId"].Length == 0 || c.Group.Id == Int(f["GSubId"])));
        if (search.Length > 0) rows = rows.Where(c => digits.Length > 0 && c.Number.Contains(digits) || c.Name.Contains(search));
        DataTable t = Table("Contact", "Number", "Name", "ID");
        foreach (Contact c in Paged(rows, f)) t.Row(c.Number, c.Name, c.Id);
        return Rows(r, t);
    }

    /// <summary>Senders.ashx mode=GetSenders|GetActivated; read by position: [1] ID, [3] state, [4] active,
    /// [5] IsDefault, [6] sender name.</summary>
    Reply SenderList(Request r)
    {
        Account a = Known(r.Form);
        bool activeOnly = r.Form["mode"].Equals("GetActivated", StringComparison.OrdinalIgnoreCase);
        DataTable t = Table("Sender", "Row", "ID", "UserName", "State", "Active", "IsDefault", "SenderName");
        foreach (SenderLine s in senders.Where(s => s.Owner == a && (!activeOnly || s.State == Active)))
            t.Row(t.Rows.Count + 1, s.Id, a.User, s.State, s.State == Active ? "True" : "False", s.IsDefault ? "True" : "False", s.Name);
        return Rows(r, t);
    }

    /// <summary>AddSender.ashx: the new sender waits for its activation code, which the answer carries
    /// (a real panel would text it to the account's mobile).</summary>
    Reply AddSender(Request r)
    {
        Account a = Known(r.Form);
        SenderLine s = NewSender(a, r.Form["SenderName"], New);
        if (s == null) return Answer(r, BadInput, "نام خط " + Invalid);
        return Answer(r, Done, "خط ثبت شد و منتظر فعال سازی است", s.Id, "ActiveCode", s.Code);
    }

    /// <summary>A new sender, or null when the name is empty or already there.</summary>
    SenderLine NewSender(Account a, string name, string state)
    {
        name = name.Trim();
        if (name.Length == 0 || senders.Any(x => x.Owner == a && x.Name == name)) return null;
        var s = new SenderLine { Id = NextId(), Owner = a, Name = name, State = state, Code = random.Next(10000, 100000).ToString() };
        senders.Add(s);
        return s;
    }

    /// <summary>DeleteSender.ashx, SetDefaultSender.ashx (an active sender only), ActivateSender.ashx (Activecode).</summary>
    Reply SenderChange(Request r)
    {
        Account a = Known(r.Form);
        SenderLine s = senders.FirstOrDefault(x => x.Owner == a && x.Id == Int(r.Form["SenderId"]));
        if (s == null) return Answer(r, BadInput, "خط " + NotFound);
        switch (r.Page.ToLowerInvariant())
        {
            case "deletesender.ashx":
                senders.Remove(s);
                return Answer(r, Done, "خط حذف شد", s.Id);
            case "setdefaultsender.ashx":
                if (s.State != Active) return Answer(r, BadInput, "خط فعال نیست", s.Id);
                foreach (SenderLine x in senders.Where(x => x.Owner == a)) x.IsDefault = x == s;
                return Answer(r, Done, "خط پیش فرض شد", s.Id);
            default:
                if (s.State == New && r.Form["Activecode"].Trim() != s.Code) return Answer(r, BadInput, "کد فعال سازی " + Invalid, s.Id);
                s.State = Active;
                return Answer(r, Done, "خط فعال شد", s.Id);
        }
    }

    /// <summary>Reseller pages, for an admin caller: GetPage.aspx lists the accounts; SetSitePerm.aspx opens
    /// (Net=1/true/open) or closes (0/false/close) the site of account Code; AddSender.aspx gives account User
    /// an active sender; ChargUser.aspx adds Amount to User's credit.</summary>
    Reply Reseller(Request r)
    {
        Form f = r.Form;
        string page = r.Page.ToLowerInvariant();
        Account caller = Known(f), a = accounts.FirstOrDefault(x => string.Equals(x.User, page == "setsiteperm.aspx" ? f["Code"] : f["User"], StringComparison.OrdinalIgnoreCase));
        if (!caller.Admin) return Answer(r, Refused, "فقط حساب مدیر مجاز است");
        if (page == "getpage.aspx")
        {
            DataTable t = Table("Account", "UserName", "Name", "Email", "Mobile", "Credit", "HeldCredit", "Site");
            foreach (Account x in accounts.Where(x => x != caller)) t.Row(x.User, x.Name, x.Email, x.Mobile, x.Credit, x.Held, x.SiteOpen ? "Open" : "Closed");
            return Rows(r, t);
        }
        if (a == null) return Answer(r, BadInput, "حساب " + NotFound);
        if (page == "setsiteperm.aspx")
        {
            string net = f["Net"].Trim().ToLowerInvariant();
            bool open = net == "1" || net == "true" || net == "open";
            if (!open && net != "0" && net != "false" && net != "close") return Answer(r, BadInput, "Net " + Invalid);
            a.SiteOpen = open;
            return Answer(r, Done, open ? "سایت باز شد" : "سایت بسته شد");
        }
        if (page == "addsender.aspx")
            return NewSender(a, f["Sender"], Active) == null ? Answer(r, BadInput, "نام خط " + Invalid) : Answer(r, Done, "خط اضافه شد");
        decimal amount;
        if (!decimal.TryParse(f["Amount"], NumberStyles.Number, CultureInfo.InvariantCulture, out amount)) return Answer(r, BadInput, "مبلغ " + Invalid);
        a.Credit += amount;
        return Answer(r, Done, "حساب شارژ شد");
    }

    /// <summary>Parts of a message: 70 characters in one (67 each when longer) if any is above 127, else 160 (153).</summary>
    static int Parts(string text)
    {
        bool wide = text.Any(c => c > 127);
        int one = wide ? 70 : 160, each = wide ? 67 : 153;
        return text.Length <= one ? 1 : (text.Length + each - 1) / each;
    }

    /// <summary>Digits only; Iranian mobiles in the 09... form (from 0098..., 98... or 9...).</summary>
    static string Normalize(string number)
    {
        string d = new string(number.Where(c => c >= '0' && c <= '9').ToArray());
        if (d.StartsWith("0098")) d = d.Substring(4);
        else if (d.StartsWith("98") && d.Length == 12) d = d.Substring(2);
        return d.Length == 10 && d.StartsWith("9") ? "0" + d : d;
    }

    static List<string> SplitNumbers(string list, bool distinct)
    {
        var numbers = list.Split(',', '،', ';', '\n').Select(Normalize).Where(n => n.Length > 0);
        return (distinct ? numbers.Distinct() : numbers).ToList();
    }

    static bool IsTrue(string s) { return s.Trim() == "1" || s.Trim().Equals("true", StringComparison.OrdinalIgnoreCase); }

    static int Int(string s) { int n; return int.TryParse(s.Trim(), out n) ? n : 0; }

    static IEnumerable<T> Paged<T>(IEnumerable<T> rows, Form f)
    {
        int page = Math.Max(Int(f["Page"]), 1), max = Int(f["MaxRows"]);
        return max <= 0 ? rows : rows.Skip((page - 1) * max).Take(max);
    }

    static DataTable Table(string name, params string[] columns)
    {
        var t = new DataTable(name);
        foreach (string c in columns) t.Columns.Add(c, typeof(string));
        return t;
    }

    /// <summary>A one-row "Result" table: Code, Message, ID (third, where the program reads a new id), then name/value pairs.</summary>
    static Reply Answer(Request r, int code, string message, object id = null, params object[] more)
    {
        var names = new List<string> { "Code", "Message", "ID" };
        var values = new List<object> { code, message, id ?? 0 };
        for (int i = 0; i + 1 < more.Length; i += 2) { names.Add((string)more[i]); values.Add(more[i + 1]); }
        return Rows(r, Table("Result", names.ToArray()).Row(values.ToArray()));
    }

    /// <summary>The table as DataSet XML, or as plain text when the caller asked for "string".</summary>
    static Reply Rows(Request r, DataTable t)
    {
        if (!(r.Form["returntype"] + r.Form["switchTo"]).Equals("string", StringComparison.OrdinalIgnoreCase)) return Xml(t);
        return Plain(string.Join("\n", t.Rows.Cast<DataRow>().Select(row => string.Join("|", row.ItemArray))));
    }

    static Reply Plain(string text) { return new Reply("text/plain", text); }

    static Reply Xml(params DataTable[] tables)
    {
        var ds = new DataSet("NewDataSet");
        ds.Tables.AddRange(tables);
        var w = new StringWriter(CultureInfo.InvariantCulture);
        ds.WriteXml(w);
        return new Reply("text/xml", w.ToString());
    }
}

static class TableRows
{
    /// <summary>Adds a row of the values as invariant text; null becomes "" (never DBNull).</summary>
    public static DataTable Row(this DataTable t, params object[] values)
    {
        t.Rows.Add(values.Select(v => (object)(Convert.ToString(v, CultureInfo.InvariantCulture) ?? "")).ToArray());
        return t;
    }
}
