/*
 * Enumerates ten control kinds, numbered 0 through 9 in declaration order.
 */
namespace MyWinformControl
{
    //控件名称
    public enum ControlType
    {
        /// <summary>
        /// As value 0, this is also default(ControlType).
        /// </summary>
        选择按钮,
        二级选择按钮,
        规则,
        题目选择按钮,
        抽题,
        题目,
        答案,
        提示,
        题号,
        时间,
    }
}
