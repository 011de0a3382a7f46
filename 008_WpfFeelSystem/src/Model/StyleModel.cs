/*
 * Holds the fonts, brushes and sizes used to show questions and options as dependency properties,
 * so XAML can bind to them. The constructor replaces each registered default with a value read
 * through Class_Function from the 字体设置 section, passing a fallback text for each key.
 */
using System.Windows;
using System.Windows.Media;

namespace WpfFeelSystem.Model
{
    public class StyleModel : DependencyObject
    {
        public StyleModel()
        {
            // Every brush is built here with a fallback of Black, so the registered defaults,
            // including Orange for movecolor, stay hidden while these local values are set.
            timucolor = new SolidColorBrush(Class_Function.ReadIniColor("字体设置", "题目颜色", "Black"));
            xuanxiangcolor = new SolidColorBrush(Class_Function.ReadIniColor("字体设置", "选项颜色", "Black"));
            movecolor = new SolidColorBrush(Class_Function.ReadIniColor("字体设置", "选项经过颜色", "Black"));
            timufont = Class_Function.ReadIniFont("字体设置", "题目字体", "微软雅黑");
            xuanxiangfont = Class_Function.ReadIniFont("字体设置", "选项字体", "微软雅黑");
            // ReadIniInt returns the float these properties hold; unreadable text gives 32.
            timusize = Class_Function.ReadIniInt("字体设置", "题目大小", "32");
            xuanxiangsize = Class_Function.ReadIniInt("字体设置", "选项大小", "32");
        }
        /// <summary>
        /// Plain CLR property, outside the dependency property system. The constructor leaves it at
        /// 0, and changing it raises no notification.
        /// </summary>
        public int timuziti { get; set; }
        /// <summary>
        /// Registered with a black brush as its default metadata. That one default instance is
        /// shared by every StyleModel that has no local value.
        /// </summary>
        public static readonly DependencyProperty timucolorProperty = DependencyProperty.Register(
       "timucolor", typeof(SolidColorBrush), typeof(StyleModel),
       new PropertyMetadata(new SolidColorBrush(Colors.Black)));

        /// <summary>
        /// The wrapper only calls GetValue and SetValue, so bindings and styles that write the
        /// dependency property directly bypass it. Extra logic added here would not run for them.
        /// </summary>
        public SolidColorBrush timucolor
        {
            get
            {
                return (SolidColorBrush)GetValue(timucolorProperty);
            }
            set
            {
                {
                    SetValue(timucolorProperty, value);
                }
            }
        }

        public static readonly DependencyProperty xuanxiangcolorProperty = DependencyProperty.Register(
      "xuanxiangcolor", typeof(SolidColorBrush), typeof(StyleModel),
      new PropertyMetadata(new SolidColorBrush(Colors.Black)));

        public SolidColorBrush xuanxiangcolor
        {
            get
            {
                return (SolidColorBrush)GetValue(xuanxiangcolorProperty);
            }
            set
            {
                {
                    SetValue(xuanxiangcolorProperty, value);
                }
            }
        }
        public static readonly DependencyProperty movecolorProperty = DependencyProperty.Register(
             "movecolor", typeof(SolidColorBrush), typeof(StyleModel),
             new PropertyMetadata(new SolidColorBrush(Colors.Orange)));

        public SolidColorBrush movecolor
        {
            get
            {
                return (SolidColorBrush)GetValue(movecolorProperty);
            }
            set
            {
                {
                    SetValue(movecolorProperty, value);
                }
            }
        }

        /// <summary>
        /// Registered without metadata, so both font properties default to null until the
        /// constructor sets them.
        /// </summary>
        public static readonly DependencyProperty timufontProperty = DependencyProperty.Register("timufont", typeof(System.Windows.Media.FontFamily), typeof(StyleModel));
        public System.Windows.Media.FontFamily timufont
        {
            get
            {
                return (System.Windows.Media.FontFamily)GetValue(timufontProperty);
            }
            set
            {
                {
                    SetValue(timufontProperty, value);
                }
            }
        }
        public static readonly DependencyProperty xuanxiangfontProperty = DependencyProperty.Register("xuanxiangfont", typeof(System.Windows.Media.FontFamily), typeof(StyleModel));
        public System.Windows.Media.FontFamily xuanxiangfont
        {
            get
            {
                return (System.Windows.Media.FontFamily)GetValue(xuanxiangfontProperty);
            }
            set
            {
                {
                    SetValue(xuanxiangfontProperty, value);
                }
            }
        }
        /// <summary>
        /// Without metadata the default is 0f. Because the property type is float, any value passed
        /// to SetValue for it must be a boxed float, not an int or double.
        /// </summary>
        public static readonly DependencyProperty timusizeProperty = DependencyProperty.Register("timusize", typeof(float), typeof(StyleModel));
        public float timusize
        {
            get
            {
                return (float)GetValue(timusizeProperty);
            }
            set
            {
                {
                    SetValue(timusizeProperty, value);
                }
            }
        }
        /// <summary>
        /// Follows the same rules as timusize. It is set from the 选项大小 key with the same fallback
        /// of 32.
        /// </summary>
        public static readonly DependencyProperty xuanxiangsizeProperty = DependencyProperty.Register("xuanxiangsize", typeof(float), typeof(StyleModel));
        public float xuanxiangsize
        {
            get
            {
                return (float)GetValue(xuanxiangsizeProperty);
            }
            set
            {
                {
                    SetValue(xuanxiangsizeProperty, value);
                }
            }
        }
    }
}
