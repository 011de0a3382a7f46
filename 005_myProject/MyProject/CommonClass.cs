namespace MyProject
{
    /// <summary>
    /// The exam state that Login, TitleManage and the host forms share. The same values stand in MyModule's
    /// static fields (002 sets them there), so each name here reads and writes MyModule's field.
    /// </summary>
    public static class CommonClass
    {
        public static string Names { get { return MyModule.Names; } set { MyModule.Names = value; } }
        public static string ManageNumber { get { return MyModule.ManageNumber; } set { MyModule.ManageNumber = value; } }
        /// <summary>序号 of the logged-in user</summary>
        public static string UserId { get { return MyModule.User_ID; } set { MyModule.User_ID = value; } }
        public static string UserType { get { return MyModule.UserType; } set { MyModule.UserType = value; } }
        public static string ExamType { get { return MyModule.ExamType; } set { MyModule.ExamType = value; } }
        public static bool exit { get { return MyModule.exit; } set { MyModule.exit = value; } }
        public static string kemu { get { return MyModule.kemu; } set { MyModule.kemu = value; } }
        public static string TitleRandom { get { return MyModule.TitleRandom; } set { MyModule.TitleRandom = value; } }
        public static double passscore { get { return MyModule.passscore; } set { MyModule.passscore = value; } }
        public static double feng_danxuan { get { return MyModule.feng_danxuan; } set { MyModule.feng_danxuan = value; } }
        public static double feng_duoxuan { get { return MyModule.feng_duoxuan; } set { MyModule.feng_duoxuan = value; } }
        public static double feng_panduan { get { return MyModule.feng_panduan; } set { MyModule.feng_panduan = value; } }
        public static double feng_tiankong { get { return MyModule.feng_tiankong; } set { MyModule.feng_tiankong = value; } }
    }
}
