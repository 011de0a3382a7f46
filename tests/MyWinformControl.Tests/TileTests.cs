/*
 * These tests check the MyWinformControl tiles (label, team score and timer), Class_Move dragging
 * and the ToolTarForm toolbar on one 1000 x 600 form. The static MyControlPublicVar fields
 * (toolbar, selected tile and label, show flag, size) join the parts and are reset for each test.
 * Each tile gets a LocSizeImg whose Directory names the config.ini section its edits are written
 * to. Keys end in the tile's number, such as left2 for tile 2. Because the statics and config.ini
 * are shared, the assembly attribute runs tests one at a time.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using DataClass;
using MyWinformControl;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace MyWinformControl.Tests
{
    /// <summary>
    /// The tiles, Class_Move and the toolbar as a host joins them: shown on a form, with config.ini (and info.exe,
    /// made from info.sql) in the program folder.
    /// </summary>
    public class TileTests : IDisposable
    {
        private readonly Form form = new Form { ClientSize = new Size(1000, 600), StartPosition = FormStartPosition.Manual };

        public TileTests()
        {
            // config.ini lies beside the test host, shared with other test runs: only these sections are cleared.
            foreach (string section in new[] { "抢答标题", "代表队", "代表队名称", "计时器", "计时器时间" })
                Class_Function.EraseSection(section);
            // The database is info.exe in the test host's folder.
            MyModule.M_str_sqlcon = "provider=microsoft.jet.oledb.4.0; Data Source=" + AppDomain.CurrentDomain.BaseDirectory + "/info.exe";
            form.Controls.Add(new Button());
            // Team clicks raise no event while bool_start is false, as the last test checks. Tests
            // that need the show set it themselves.
            MyControlPublicVar.bool_start = false;
            MyControlPublicVar.size = form.ClientSize;
            // Each test gets a new toolbar, disposed again in Dispose, so no edits or selection
            // carry over.
            MyControlPublicVar.toolbar = new ToolTarForm();
        }

        public void Dispose()
        {
            form.Dispose();
            MyControlPublicVar.toolbar.Dispose();
        }

        private static string Ini(string section, string key)
        {
            return Class_Function.ReadIniStr(section, key);
        }

        private static DataRow Row(string columns, string values)
        {
            // Every column is a string column. The values are split on commas, so none may contain
            // a comma, and the value count must match the columns.
            DataTable table = new DataTable();
            foreach (string column in columns.Split(','))
                table.Columns.Add(column);
            return table.Rows.Add(values.Split(','));
        }

        private static LocSizeImg Format(string section, int x, int y, int width, int height)
        {
            // Directory is the config.ini section the tile saves to, such as 抢答标题 or 代表队.
            return new LocSizeImg { Directory = section, loc = new Point(x, y), size = new Size(width, height), font = new Font(FontFamily.GenericSansSerif, 12), fontcolor = Color.Black };
        }

        private static void Raise(object target, string method, EventArgs e)
        {
            // Reaches protected On* methods such as OnClick and OnTick to raise events without
            // real input.
            target.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, new object[] { e });
        }

        private Control_Biaoqian ShowTitle()
        {
            // The lab shows the row's 别名 (知识竞赛) and StrChildPartname takes 名称. The tile number 2
            // makes its keys left2, top2 and so on.
            Control_Biaoqian title = new Control_Biaoqian(Row("名称,别名", "标题,知识竞赛"), 2, "抢答", "标题", ControlType.题目, "1");
            form.Controls.Add(title);
            form.Show();
            title.Myformat = Format("抢答标题", 40, 30, 300, 80);
            return title;
        }

        private Control_Score ShowTeam(int xuhao, int x)
        {
            Control_Score team = new Control_Score(Row("名称,id,得分", "红队," + xuhao + ",12.5"), xuhao);
            form.Controls.Add(team);
            form.Show();
            // One format for the tile and one each for its name, score and answer parts. A
            // name-label edit therefore goes to 代表队名称, while a move of the tile goes to 代表队 under
            // left and the tile number.
            team.FormatFont(Format("代表队", x, 300, 150, 120), Format("代表队名称", 0, 0, 150, 60), Format("代表队分数", 0, 0, 150, 50), Format("代表队答案", 0, 0, 150, 30));
            return team;
        }

        [Fact]
        public void LabelTileShowsItsRowAndItsFocusFillsTheToolbarWhoseEditsAreSaved()
        {
            Control_Biaoqian title = ShowTitle();
            Assert.Equal("知识竞赛", title.lab.Text);
            Assert.Equal("标题", title.StrChildPartname);
            title.Focus();
            // Focus handlers run through the message loop. After it pumps, the toolbar shows the
            // tile's width and left, and a title made of the section plus the type, 抢答标题 followed
            // by 题目.
            Application.DoEvents();
            ToolTarForm bar = MyControlPublicVar.toolbar;
            Assert.True(title.Bool_Edit);
            Assert.Same(title, MyControlPublicVar.control);
            Assert.Equal("300", bar.txt_width.Text);
            Assert.Equal("40", bar.txt_hor.Text);
            Assert.Equal("抢答标题题目", bar.Text);

            bar.txt_width.Text = "320";
            bar.txt_height.Text = "90";
            bar.txt_hor.Text = "50";
            bar.txt_ver.Text = "60";
            // No apply button is needed: each textbox change moves or resizes the tile and writes
            // its own key.
            Assert.Equal(new Rectangle(50, 60, 320, 90), title.Bounds);
            Assert.Equal("320", Ini("抢答标题", "width"));
            Assert.Equal("90", Ini("抢答标题", "height"));
            Assert.Equal("50", Ini("抢答标题", "left2"));
            Assert.Equal("60", Ini("抢答标题", "top2"));

            bar.toolStripButton4.PerformClick();
            // The two buttons together give bottom-right, saved as 下右.
            bar.cb_horright.PerformClick();
            Assert.Equal(ContentAlignment.BottomRight, title.TextAlign);
            Assert.Equal("下右", Ini("抢答标题", "对齐方式"));
            Assert.Equal(ContentAlignment.BottomRight, Class_Function.ReadIniTextAlign("抢答标题", "对齐方式", "中中"));

            bar.cbbold.PerformClick();
            Assert.True(title.lab.Font.Bold);
            Assert.True(Class_Function.ReadIniFont("抢答标题", "字体", "").Bold);
            bar.cbbold.PerformClick();
            Assert.False(Class_Function.ReadIniFont("抢答标题", "字体", "").Bold);

            bar.btn_水平.PerformClick();
            // Centring uses the form's outer Width with integer division, here (form.Width - 320)
            // / 2.
            Assert.Equal((form.Width - 320) / 2, title.Left);
            Assert.Equal(title.Left.ToString(), Ini("抢答标题", "left2"));
            bar.btn_垂直.PerformClick();
            Assert.Equal(((form.Height - 90) / 2).ToString(), Ini("抢答标题", "top2"));

            title.BackColor = Color.Red;
            bar.toolStripDropDownButton1.DropDownItems["背景透明ToolStripMenuItem"].PerformClick();
            Assert.Equal(Color.Transparent, title.BackColor);
            Assert.Equal("Transparent", Ini("抢答标题", "背景颜色"));

            // A new sibling makes the z-order moves visible: settop puts the tile at index 0 and
            // setbottom at the last index.
            form.Controls.Add(new Label());
            bar.btn_settop.PerformClick();
            Assert.Equal(0, form.Controls.GetChildIndex(title));
            bar.btn_setbottom.PerformClick();
            Assert.Equal(form.Controls.Count - 1, form.Controls.GetChildIndex(title));
        }

        private static ToolStripItem MenuItem(Control tile, string menu, string item)
        {
            return ((ToolStripMenuItem)tile.ContextMenuStrip.Items[menu]).DropDownItems[item];
        }

        [Fact]
        public void LabelTileMenuAlignsAndCentresItsText()
        {
            Control_Biaoqian title = ShowTitle();
            MenuItem(title, "对齐ToolStripMenuItem", "直居左水平居右ToolStripMenuItem").PerformClick();
            // This menu item gives TopCenter, saved as 上中.
            Assert.Equal(ContentAlignment.TopCenter, title.TextAlign);
            Assert.Equal("上中", Ini("抢答标题", "对齐方式"));
            MenuItem(title, "设置对齐方式ToolStripMenuItem", "水平居中ToolStripMenuItem").PerformClick();
            Assert.Equal((form.Width - 300) / 2, title.Left);
            Assert.Equal(title.Left.ToString(), Ini("抢答标题", "left2"));
        }

        [Fact]
        public void FocusingATeamTileOrOneOfItsPanelsFillsTheToolbarForIt()
        {
            Control_Score team = ShowTeam(1, 100);
            MyControlPublicVar.controltitleid = "T7";
            // Clicking the name label selects it as MyControlPublicVar.lab and enables the font
            // buttons. Bold then saves the label's font under 代表队名称.
            Raise(team.Lb_Name, "OnClick", EventArgs.Empty);
            Application.DoEvents();
            ToolTarForm bar = MyControlPublicVar.toolbar;
            Assert.Same(team.Lb_Name, MyControlPublicVar.lab);
            Assert.True(bar.cbbold.Enabled);
            bar.cbbold.PerformClick();
            Assert.Equal(team.Lb_Name.Font.ToString(), Class_Function.ReadIniFont("代表队名称", "字体", "").ToString());

            // Focusing the tile itself leaves no label selected, so bold is disabled and position
            // edits go to 代表队/left1.
            team.Control_GotFocus(team, EventArgs.Empty);
            Assert.False(bar.cbbold.Enabled);
            bar.txt_hor.Text = "130";
            Assert.Equal(130, team.Left);
            Assert.Equal("130", Ini("代表队", "left1"));
        }

        [Fact]
        public void GridLaysTheTeamTilesOutAndSavesEachPosition()
        {
            List<Control_Score> teams = new List<Control_Score> { ShowTeam(1, 100), ShowTeam(2, 400), ShowTeam(3, 700) };
            ToolTarForm bar = MyControlPublicVar.toolbar;
            bar.listscore = teams;
            bar.txt_hangjianju.Text = "13";
            bar.txt_liejianju.Text = "3";
            bar.txt_geshu.Text = "2";
            // With 2 per row, tile 2 sits beside tile 1 at x 260, and tile 3 wraps to the next row
            // at y 420 = 300 + 120. Each position is saved under its own number, giving left2 and
            // top3.
            Assert.Equal(new Point(100 + 160, 300), teams[1].Location);
            Assert.Equal(new Point(100, 300 + 120), teams[2].Location);
            Assert.Equal("260", Ini("代表队", "left2"));
            Assert.Equal("420", Ini("代表队", "top3"));
        }

        [Fact]
        public void DraggingOrResizingATileSavesItsLayoutUnderItsTypesSection()
        {
            Control_Biaoqian title = ShowTitle();
            Control_Score team = ShowTeam(1, 100);
            Control_Time time = new Control_Time(Row("名称,id", "计时,1"), 3);
            form.Controls.Add(time);
            Class_Move move = new Class_Move(form);
            MyControlPublicVar.control = title;
            MyControlPublicVar.controlxuhao = title.xuhao;

            Drag(move, title, 50, 40, 10, 5);
            // A drag of (10, 5) moves the title from (40, 30) to (50, 35), saves it and shows the
            // new left in the toolbar.
            Assert.Equal(new Point(50, 35), title.Location);
            Assert.Equal("50", Ini("抢答标题", "left2"));
            Assert.Equal("35", Ini("抢答标题", "top2"));
            Assert.Equal("50", MyControlPublicVar.toolbar.txt_hor.Text);

            // Pressing 2 pixels inside the right edge grabs the resize grip. Dragging 15 widens
            // the tile from 150 to 165 and leaves left1 at 100.
            Drag(move, team, team.Width - 2, 40, 15, 0);
            Assert.Equal("165", Ini("代表队", "width"));
            Assert.Equal("100", Ini("代表队", "left1"));

            time.Location = new Point(600, 10);
            // Moving from 600 by -700 would reach -100, but the tile stops at 0. A new timer tile
            // with number 3 reads (0, 10) back from the ini.
            Drag(move, time, 50, 40, -700, 0);
            Assert.Equal("0", Ini("计时器", "left3"));
            Assert.Equal(0, time.Left);
            Assert.Equal(new Point(0, 10), new Control_Time(Row("名称,id", "计时,1"), 3).Location);

            // Hovering and leaving without a press saves nothing, so a Left set by code is not
            // written.
            move.MyMouseMove(title, new MouseEventArgs(MouseButtons.None, 0, 50, 40, 0));
            title.Left = 77;
            move.MyMouseLeave(title, EventArgs.Empty);
            Assert.Equal("50", Ini("抢答标题", "left2"));
        }

        private static void Drag(Class_Move move, Control tile, int x, int y, int dx, int dy)
        {
            // Hover with no button picks the grip, the left press starts the drag, the move with
            // the button held carries it out, and leaving saves.
            move.MyMouseMove(tile, new MouseEventArgs(MouseButtons.None, 0, x, y, 0));
            move.MyMouseDown(tile, new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
            move.MyMouseMove(tile, new MouseEventArgs(MouseButtons.Left, 0, x + dx, y + dy, 0));
            move.MyMouseLeave(tile, EventArgs.Empty);
        }

        [Fact]
        public void TimerTileCountsMinutesAndSeconds()
        {
            Control_Time time = new Control_Time(Row("名称,id", "计时,1"), 1);
            Assert.Equal("计时", time.Lb_Name.Text);
            Assert.Equal("00:00", time.tb_score.Text);
            // Each tick adds one second, shown as mm:ss: 59 ticks give 00:59, the 60th gives
            // 01:00, and 121 give 02:01.
            for (int i = 0; i < 59; i++)
                Raise(time.timer1, "OnTick", EventArgs.Empty);
            Assert.Equal("00:59", time.tb_score.Text);
            Raise(time.timer1, "OnTick", EventArgs.Empty);
            Assert.Equal("01:00", time.tb_score.Text);
            for (int i = 0; i < 61; i++)
                Raise(time.timer1, "OnTick", EventArgs.Empty);
            Assert.Equal("02:01", time.tb_score.Text);
        }

        [Fact]
        public void ClickingATeamsNameOrScoreRaisesPlusOrMinusOnlyDuringTheShow()
        {
            List<string> signs = new List<string>();
            Control_Score team = ShowTeam(1, 100);
            // The name label raises + and the score box raises −. Here 12.5 + 1 + 1 − 1 = 13.5,
            // which Str_Score shows as 13.5.
            team.UserControlBtnClicked += (tile, sign) => { signs.Add(sign); tile.Str_Score += sign == "+" ? 1 : -1; };
            Raise(team.Lb_Name, "OnClick", EventArgs.Empty);
            Assert.Empty(signs);

            MyControlPublicVar.bool_start = true;
            Raise(team.Lb_Name, "OnClick", EventArgs.Empty);
            Raise(team.Lb_Name, "OnClick", EventArgs.Empty);
            Raise(team.tb_score, "OnClick", EventArgs.Empty);
            Assert.Equal(new[] { "+", "+", "-" }, signs);
            Assert.Equal(13.5, team.Str_Score);
            Assert.Equal("13.5", team.tb_score.Text);
        }
    }
}
