namespace SMSManagerDll.SMSDatabase
{
    /// <summary>
    /// The database wizard's messages, and the two statements it formats and runs on the program's
    /// database: CopyDatabase takes the database's type name, UpdateSenter its path.
    /// </summary>
    public class clsDataBase
    {
        public const string CaptionShowing = "پایگاه اطلاعاتی";
        public const string ErrorOpeningDatabase = "{0}: خطا در باز کردن فایل {1}";
        public const string notepathdatabase = "لطفا آدرس فایل پایگاه اطلاعاتی را انتخاب نمائید";
        public const string CopyDatabase = "UPDATE C_Raste SET R_Name = '{0}'";
        public const string UpdateSenter = "UPDATE C_Raste SET R_Path = '{0}'";
    }
}
