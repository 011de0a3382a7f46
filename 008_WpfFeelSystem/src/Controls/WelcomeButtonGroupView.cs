/*
 * On a left-button press, picks the next view: LoginView when MyModule.bool_login is set,
 * otherwise ChooseView if the 科目 table has several rows, else ExamView, which is then handed to
 * _back.
 */
using MaterialDesignThemes.Wpf;
using System;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using WpfFeelSystem.Util;

namespace WpfFeelSystem.Controls
{
    /// <summary>
    /// WelcomeButtonGroupView.xaml 的交互逻辑
    /// </summary>
    public partial class WelcomeButtonGroupView : DemoControl
	{
		public WelcomeButtonGroupView()
		{
			this.InitializeComponent();
			this.MouseDown += WelcomeButtonGroupView_MouseDown;
		}

		private void WelcomeButtonGroupView_MouseDown(object sender, MouseButtonEventArgs e)
		{
			if (e.LeftButton == MouseButtonState.Pressed)
			{
				DemoControl demoControl = null;
				if (MyModule.bool_login)
				{
					demoControl = new LoginView();
				}
				else 
				{
					DataTable dataTable = MyModule.Instance.getDataTable("select * from 科目 ");
					if (dataTable.Rows.Count > 1)
					{
						demoControl = new ChooseView();
					}
					else
					{
						// One row sets kemu to that row's 科目 value; zero rows set it to empty.
						MyModule.kemu = dataTable.Rows.Count==1?dataTable.Rows[0]["科目"].ToString():"";
						demoControl = new ExamView();
						// An ExamView with no titles shows a message and stops before _back runs.
						if (((ExamView)demoControl).listtitle.Count < 1)
						{
							Tip.MsgBox("您选择的类目中没有题目！", Window.GetWindow(this));
							return;
						}
					}
				}
				// The new view gets the same _back callback before _back receives it.
				demoControl?.WithBack(_back);
				_back?.Invoke(demoControl);
			}
		}
	}
}
