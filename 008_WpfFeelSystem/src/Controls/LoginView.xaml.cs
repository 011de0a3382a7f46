/*
 * Handles the login button and picks the next view. A trial build skips the name check, while a
 * registered build needs the typed name in 用户信息. With more than one subject the user goes to
 * ChooseView; otherwise ExamView is built directly for the only subject, and a message replaces
 * navigation when it loaded no questions. Any exception is shown in a message box.
 */
using System;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using WpfFeelSystem.Model;
using WpfFeelSystem.Util;

namespace WpfFeelSystem.Controls
{
    public partial class LoginView: DemoControl
    {
        public LoginView()
        {
            InitializeComponent();
        }

        private void BtnLogin(object sender, RoutedEventArgs e)
        {
            try
            {
                MyModule myModule = new MyModule();
                DataTable dt;
                DemoControl control = default;
                // A trial build uses a fixed number and name, and never reads text_name.
                if (!MyModule.boolreg)
                {
                    MyModule.str_gonghao = "888888";
                    MyModule.str_name = "试用版用户";
                    MyModule.time_examstart = DateTime.Now.GetDateTimeFormats('f')[0].ToString();
                    DataTable dt_kemu = myModule.getDataTable("select * from 科目 ");
                    if (dt_kemu.Rows.Count > 1)
                    {
                        control = new ChooseView ();
                    }
                    else
                    {
                        // With no subject rows kemu becomes empty. ExamView loads its questions in
                        // the constructor, so listtitle can be checked at once.
                        MyModule.kemu = dt_kemu.Rows.Count == 1 ? dt_kemu.Rows[0]["科目"].ToString() : "";
                        control = new ExamView();
                        if (((ExamView)control).listtitle.Count < 1)
                        {
                            Tip.MsgBox("您选择的类目中没有题目！", Window.GetWindow(this));
                            return;   
                        }
                    }
                    control.WithBack(_back);
                    _back?.Invoke(control);
                    return;
                }
                // Single quotes in the typed name are doubled before going into the query; no
                // matching row falls through to the name-error message.
                dt = myModule.getDataTable("select * from 用户信息 where 姓名='" + text_name.Text.Trim().Replace("'", "''") + "'");
                if (dt.Rows.Count > 0)
                {
                    MyModule.str_name = dt.Rows[0]["姓名"].ToString();
                    MyModule.time_examstart = DateTime.Now.GetDateTimeFormats('f')[0].ToString();
                    DataTable dt_kemu = myModule.getDataTable("select * from 科目 ");
                    if (dt_kemu.Rows.Count > 1)
                    {
                        control = new ChooseView();
                    }
                    else
                    {
                        MyModule.kemu = dt_kemu.Rows.Count == 1 ? dt_kemu.Rows[0]["科目"].ToString() : "";
                        control = new ExamView();
                        if (((ExamView)control).listtitle.Count < 1)
                        {
                            Tip.MsgBox("您选择的类目中没有题目！", Window.GetWindow(this));
                            return;
                        }
                    }
                    control.WithBack(_back);
                    _back?.Invoke(control);
                    return;
                }
                Tip.MsgBox("姓名输入错误", Window.GetWindow(this));
            }
            catch (Exception ex)
            {
                Tip.MsgBox(ex.Message, Window.GetWindow(this));
            }
        }
    }
}
