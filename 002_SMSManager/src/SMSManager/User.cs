/*
 * Holds the signed-in account's details in static fields, so there is one shared copy per process
 * and every reader sees the last value assigned. SMS and Senders read UserName and Password from
 * here for each request, so both must be set before those calls.
 */
namespace SMSManager
{
    /// <summary>
    /// Summary description for User
    /// </summary>
    public class User
    {
        /// <summary>
        /// Unset fields keep their defaults of null strings and zero numbers; the request builders
        /// send a null UserName or Password as an empty value.
        /// </summary>
        static int _ID;
        static string _UserName;
        static string _Password;
        static string _Name;
        static string _Email;
        static string _Mobile;
        static decimal _Balance;
        static decimal _HangedBalance;

        public static int ID
        {
            get { return _ID; }
            set { _ID = value; }
        }

        public static string UserName
        {
            get { return _UserName; }
            set { _UserName = value; }
        }

        public static string Password
        {
            get { return _Password; }
            set { _Password = value; }
        }

        public static string Name
        {
            get { return _Name; }
            set { _Name = value; }
        }

        public static string Email
        {
            get { return _Email; }
            set { _Email = value; }
        }

        public static string Mobile
        {
            get { return _Mobile; }
            set { _Mobile = value; }
        }

        public static decimal Balance
        {
            get { return _Balance; }
            set { _Balance = value; }
        }

        public static decimal HangedBalance
        {
            get { return _HangedBalance; }
            set { _HangedBalance = value; }
        }        
    }
}
