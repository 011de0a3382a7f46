using System.Drawing;

namespace MyProject
{
    /// <summary>
    /// Holds one judge's name, photo and numeric score for display.
    /// </summary>
    public class Class_Pw
    {
        /// <summary>
        /// 评委名称
        /// </summary>
        public string str_name { get; set; }
        
        /// <summary>
        /// 评委图片
        /// </summary>
        public Image pic_pw { get; set; }

        /// <summary>
        /// 评委分数
        /// </summary>
        public double str_score { get; set; }
    }
}
