namespace DataClass
{
    /// <summary>
    /// 试卷中一种题型的设置（MyModule.Make / AddTableInWord）
    /// </summary>
    public class TxSetting
    {
        //题型
        public string Tx;
        //题型描述
        public string MiaoShu;
        //每题分数
        public double Score;
        //该题型总分
        public double TotalScore;
        //每题后空行数
        public int konghang;
    }

    /// <summary>
    /// 考试类别（MyModule.ExamList）
    /// </summary>
    public class ExamType
    {
    }
}
