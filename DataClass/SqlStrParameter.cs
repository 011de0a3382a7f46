namespace DataClass
{
    /// <summary>
    /// 一条带?参数的SQL语句，及按顺序对应?的参数值（MyModule.getsqlcom）
    /// </summary>
    public class SqlStrParameter
    {
        public string SqlStr;
        public object[] Values;

        public SqlStrParameter(string sqlStr, params object[] values)
        {
            SqlStr = sqlStr;
            Values = values;
        }
    }
}
