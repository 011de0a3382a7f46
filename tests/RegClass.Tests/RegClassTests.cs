/*
 * Checks the registration layer: SoftReg's code check, the Form4 registration dialog and the
 * use-count prompt. The constructor resets the PublicRegVar statics for each test and points the
 * store-page command at a local program that does nothing. ClosingWindows runs an action while a
 * timer closes every window that opens, and reports which ones appeared. Tests that touch the
 * registry restore the values they change.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Windows.Forms;
using AgentInfo;
using DataClass;
using Microsoft.Win32;
using Xunit;

namespace RegClass.Tests
{
    public class RegClassTests
    {
        /// <summary>
        /// Holds the use counter that tishi reads and increments.
        /// </summary>
        private const string UseTimeKey = @"HKEY_LOCAL_MACHINE\SOFTWARE\angel";

        public RegClassTests()
        {
            PublicRegVar.SoftName = "顶伯网络版考试系统客户端";
            // The store page the trial prompt opens: a harmless local command here.
            PublicRegVar.proinfo = new product { brand = "顶伯", url_taobao = "/bin/true" };
            // With machineCode cleared, the code seen afterwards is the one that CheckReg or Form4
            // filled in.
            PublicRegVar.machineCode = null;
            PublicRegVar.boolreg = false;
        }

        /// <summary>Runs action, closing every window that it opens; returns their type names.</summary>
        private static List<string> ClosingWindows(Action action)
        {
            var seen = new List<Form>();
            // Forms that are already open are left alone. seen stops a form from being closed
            // twice and keeps the order in which windows opened.
            var before = Application.OpenForms.Cast<Form>().ToList();
            using (var timer = new Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().Except(before).Except(seen).ToList())
                    {
                        seen.Add(f);
                        f.Close();
                    }
                };
                timer.Start();
                action();
            }
            return seen.Select(f => f.GetType().Name).ToList();
        }

        [Fact]
        public void CheckReg_refuses_without_a_code_and_with_a_wrong_one_and_stays_local()
        {
            // The registration server CheckReg asks first is this machine, where nothing listens.
            Assert.Equal("127.0.0.1,1433", new SqlConnectionStringBuilder(Myclass.M_str_sqlcon).DataSource);
            var reg = new SoftReg();
            reg.Reg_Write("");
            bool result = true;
            // No window opens while an empty code is refused.
            Assert.Empty(ClosingWindows(() => result = reg.CheckReg()));
            Assert.False(result);
            Assert.False(PublicRegVar.BoolNet);
            // As a side effect, the check fills in a 28-character machine code.
            Assert.Equal(28, PublicRegVar.machineCode.Length);

            // A wrong code of 24 characters is refused just as quietly.
            reg.Reg_Write(new string('b', 24));
            Assert.Empty(ClosingWindows(() => result = reg.CheckReg()));
            Assert.False(result);
        }

        [Fact]
        public void Form4_refuses_a_wrong_code_and_stores_nothing()
        {
            var reg = new SoftReg();
            reg.Reg_Write("");
            using (var form = new Form4())
            {
                form.Show();
                TextBox[] boxes = form.Controls.OfType<TextBox>().ToArray();
                // The first text box shows the machine code, and the second takes the code the
                // user types.
                Assert.Equal(PublicRegVar.machineCode, boxes[0].Text);
                boxes[1].Text = new string('b', 24);
                Button register = form.Controls.OfType<Button>().First(b => b.Text == "注  册");
                // Exactly one window, the refusal message, opens. DialogResult stays None, so the
                // dialog stays open.
                Assert.Single(ClosingWindows(register.PerformClick));
                Assert.Equal(DialogResult.None, form.DialogResult);
            }
            Assert.False(PublicRegVar.boolreg);
            // Neither the registry value nor the ini entry 注册码/zhucema gets the rejected code;
            // both stay empty.
            Assert.Equal("", Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Baidu\BDLOG\meplugin").GetValue(reg.KeyWord));
            Assert.Equal("", Class_Function.ReadIniStr("注册码", "zhucema"));
        }

        [Fact]
        public void Tishi_counts_uses_and_past_the_limit_shows_Form4()
        {
            // The previous value is put back in finally, or 0 if there was none.
            object saved = Registry.GetValue(UseTimeKey, "UseTime", null);
            try
            {
                var reg = new SoftReg();
                Registry.SetValue(UseTimeKey, "UseTime", 9, RegistryValueKind.DWord);
                int num = 0;
                // At 9 uses, tishi returns 9 without opening Form4 and raises the count to 10.
                Assert.DoesNotContain("Form4", ClosingWindows(() => num = reg.tishi()));
                Assert.Equal(9, num);
                Assert.Equal(10, Registry.GetValue(UseTimeKey, "UseTime", 0));

                Registry.SetValue(UseTimeKey, "UseTime", 11, RegistryValueKind.DWord);
                // At 11 uses, Form4 opens, 11 is returned, and the count stays at 11.
                Assert.Contains("Form4", ClosingWindows(() => num = reg.tishi()));
                Assert.Equal(11, num);
                Assert.Equal(11, Registry.GetValue(UseTimeKey, "UseTime", 0));

                // A store page that cannot be opened does not spare the registration dialog.
                PublicRegVar.proinfo.url_taobao = "http://127.0.0.1:9/";
                // The store page now points at a port where nothing is expected to answer, yet
                // Form4 still appears.
                Assert.Contains("Form4", ClosingWindows(() => new SoftReg().tishi()));
            }
            finally
            {
                Registry.SetValue(UseTimeKey, "UseTime", saved ?? 0, RegistryValueKind.DWord);
            }
        }
    }
}
