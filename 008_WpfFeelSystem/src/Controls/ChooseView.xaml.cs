/*
 * Fills listview with one KemuModel per row of the 科目 table once the control has loaded, and turns
 * a click on an item's button into a move to ExamView. The button text is stored in MyModule.kemu,
 * and the new view receives this control's _back callback before being passed to it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using WpfFeelSystem.Model;
using WpfFeelSystem.Util;

namespace WpfFeelSystem.Controls
{
    public partial class ChooseView : DemoControl
    {
        public ChooseView()
        {
            InitializeComponent();

            this.Loaded += new RoutedEventHandler(ChooseView_Loaded);
        }

        void ChooseView_Loaded(object sender, RoutedEventArgs e)
        {
            DataTable dt = MyModule.Instance.getDataTable("select * from 科目");
            List<KemuModel> list = new List<KemuModel>();
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                list.Add(new KemuModel() { kemu = dt.Rows[i]["科目"].ToString() });
            }
            listview.ItemsSource = list;
        }
        private void btn_tc_Click(object sender, RoutedEventArgs e)
        {
            MyModule.kemu=((Button)sender).Content.ToString();
            ExamView ec = new ExamView();
            // An empty title list stops here with a message box, so no empty exam is shown.
            if (ec.listtitle.Count < 1)
            {
                Tip.MsgBox("您选择的类目中没有题目！", Window.GetWindow(this));
                return;
            }
            ec.WithBack(this._back);
            this._back?.Invoke(ec);
        }
    }
}
