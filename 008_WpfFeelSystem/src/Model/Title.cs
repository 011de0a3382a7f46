/*
 * Represents one question row as dependency properties for binding: number, text, picture bytes,
 * up to six options, plus plain fields for type, answer, explanation and chosen answer. Setting
 * the text stores the output of MyModule.Decrypt rather than the given value. Each option setter
 * adds its own letter prefix when the text does not already start with one.
 */
using System;
using System.Windows;
using System.Text.RegularExpressions;

namespace WpfFeelSystem.Model
{
    public class Title : DependencyObject
    {
        public static readonly DependencyProperty 序号Property = DependencyProperty.Register("序号", typeof(int), typeof(int));
        public int 序号
        {
            get { return (int)GetValue(Title.序号Property); }
            set { SetValue(Title.序号Property, value); }
        }
        public static readonly DependencyProperty 题目Property = DependencyProperty.Register("题目", typeof(string), typeof(Title));
        public string 题目
        {
            get { return (string)GetValue(Title.题目Property); }
            // Decrypt runs on every assignment, so writing back a value read from this getter
            // passes it through Decrypt a second time.
            set { SetValue(Title.题目Property, MyModule.Decrypt(value)); }

        }
        /// <summary>
        /// Holds the picture bytes exactly as given; no conversion to an image happens here.
        /// </summary>
        public static readonly DependencyProperty 照片Property = DependencyProperty.Register("照片", typeof(byte[]), typeof(Title));
        public byte[] 照片
        {
            get { return (byte[])GetValue(Title.照片Property); }
            set { SetValue(Title.照片Property, value); }
        }
        /// <summary>
        /// ID and the string fields at the end are plain CLR properties, so changing them raises no
        /// property change notification.
        /// </summary>
        public int ID { get; set; }

        public static readonly DependencyProperty 选项1Property = DependencyProperty.Register("选项1", typeof(string), typeof(Title));
        public string 选项1
        {
            get { return (string)GetValue(Title.选项1Property); }
            set
            {
                // The separator is optional, so any text beginning with an uppercase A to F is
                // kept as is. For example, "B、x" and "Apple" stay unchanged, while "apple" becomes
                // "A.apple" and " A.x" becomes "A. A.x". Empty or whitespace-only text is stored
                // unchanged, and a null value makes Regex.Match throw.
                if (!Regex.Match(value, @"^[ABCDEF][、.．;:]?").Success && !string.IsNullOrEmpty(value.Trim()))
                {
                    value = "A." + value;
                }
                SetValue(Title.选项1Property, value);
            }
        }

        public static readonly DependencyProperty 选项2Property = DependencyProperty.Register("选项2", typeof(string), typeof(Title));
        public string 选项2
        {
            get { return (string)GetValue(Title.选项2Property); }
            set
            {
                // The prefix letter is fixed per property but an existing letter is not checked,
                // so 选项2 given "D.x" keeps D rather than becoming B.
                if (!Regex.Match(value, @"^[ABCDEF][、.．;:]?").Success && !string.IsNullOrEmpty(value.Trim()))
                {
                    value = "B." + value;
                }
                SetValue(Title.选项2Property, value);

            }
        }
        public static readonly DependencyProperty 选项3Property = DependencyProperty.Register("选项3", typeof(string), typeof(Title));
        public string 选项3
        {
            get { return (string)GetValue(Title.选项3Property); }
            set
            {
                if (!Regex.Match(value, @"^[ABCDEF][、.．;:]?").Success && !string.IsNullOrEmpty(value.Trim()))
                {
                    value = "C." + value;
                }
                SetValue(Title.选项3Property, value);

            }
        }
        public static readonly DependencyProperty 选项4Property = DependencyProperty.Register("选项4", typeof(string), typeof(Title));
        public string 选项4
        {
            get { return (string)GetValue(Title.选项4Property); }
            set
            {
                if (!Regex.Match(value, @"^[ABCDEF][、.．;:]?").Success && !string.IsNullOrEmpty(value.Trim()))
                {
                    value = "D." + value;
                }
                SetValue(Title.选项4Property, value);

            }
        }
        public static readonly DependencyProperty 选项5Property = DependencyProperty.Register("选项5", typeof(string), typeof(Title));
        public string 选项5
        {
            get { return (string)GetValue(Title.选项5Property); }
            set
            {
                if (!Regex.Match(value, @"^[ABCDEF][、.．;:]?").Success && !string.IsNullOrEmpty(value.Trim()))
                {
                    value = "E." + value;
                }
                SetValue(Title.选项5Property, value);

            }
        }
        public static readonly DependencyProperty 选项6Property = DependencyProperty.Register("选项6", typeof(string), typeof(Title));
        public string 选项6
        {
            get { return (string)GetValue(Title.选项6Property); }
            set
            {
                // Same rule as 选项1, with F as the added letter; this is the last option property.
                if (!Regex.Match(value, @"^[ABCDEF][、.．;:]?").Success && !string.IsNullOrEmpty(value.Trim()))
                {
                    value = "F." + value;
                }
                SetValue(Title.选项6Property, value);

            }
        }
        /// <summary>
        /// 题型, 答案, 解析 and 所选答案 are stored exactly as given, with no prefixing or Decrypt step.
        /// </summary>
        public string 题型 { get; set; }
        public string 答案 { get; set; }
        public string 解析 { get; set; }
        public string 所选答案 { get; set; }
    }
}
