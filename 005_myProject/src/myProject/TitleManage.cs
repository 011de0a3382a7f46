/*
 * Lets the user browse and edit rows of the 题库 table for the current CommonClass.kemu, with one
 * tab for each of four 题型 values. Selecting a tab runs tabControl2_SelectedIndexChanged, which
 * sets tx, dg and the SQL and loads the full result into dt; InitData and LoadData then copy
 * 100-row pages into dtTemp, which the grid shows, and entering a cell copies that row into the
 * detail editors. jingyong and the bj flag switch between view and edit mode, and bj also blocks
 * tab switching; bt_keep_Click saves through updatasql or addsql according to biaoshi. Most
 * actions that write to the database end by calling tabControl2_SelectedIndexChanged to reload.
 * Batch image binding and answer shuffling run on a background delegate with a progress form and
 * return to the UI thread through Invoke.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DataClass;
using DataClass.DealAspose;
using DataClass.Utils;
using Paway.Windows.Forms;
using RegClass;

namespace MyProject
{
    public class TitleManage : UserControl
    {
        /// <summary>
        /// Full result of the current tab's query, with 序号 filled in as 1, 2, 3 and so on.
        /// btn_search replaces it with a filtered copy, and batch image binding and answer
        /// shuffling read their rows from it.
        /// </summary>
        private DataTable dt;

        /// <summary>
        /// Grid of the selected tab, set by tabControl2_SelectedIndexChanged. Most handlers act on
        /// this grid rather than on a fixed one, and it stays null until that method first runs.
        /// </summary>
        private DataGridView dg;

        private MyModule MyMc = new MyModule();

        /// <summary>
        /// Current question type. It picks the SQL, the editor layout in xuan, the answer control
        /// read on save and the column list on insert, so it must equal one of the four literals
        /// set in tabControl2_SelectedIndexChanged for those branches to match.
        /// </summary>
        private string tx = "单选题";

        /// <summary>
        /// id of the row last shown by xuanzhong. updatasql and the image buttons write to this id,
        /// so it has to be refreshed whenever the current row changes.
        /// </summary>
        private int id_timu;

        /// <summary>
        /// Answer choices bound to the daan combo box on the 单选题 tab.
        /// </summary>
        private List<string> List_danxuan = new List<string>
        {
            "A",
            "B",
            "C",
            "D",
            "E"
        };

        /// <summary>
        /// Answer choices for the 多选题 tab, with one more letter than the single-choice list to
        /// match 选项6.
        /// </summary>
        private List<string> List_duoxuan = new List<string>
        {
            "A",
            "B",
            "C",
            "D",
            "E",
            "F"
        };

        /// <summary>
        /// Answer choices bound to the combo box on the 判断题 tab.
        /// </summary>
        private List<string> List_panduan = new List<string>
        {
            "正确",
            "错误"
        };

        /// <summary>
        /// True while the editors are in edit or add mode, and set only through jingyong. While it
        /// is true, tab switching is cancelled, CellEnter stops refilling the editors and the
        /// context menu items do nothing.
        /// </summary>
        public bool bj = false;

        /// <summary>
        /// Index of the selected tab, 0 to 3. xuanzhong uses it to decide which option columns
        /// exist in dtTemp.
        /// </summary>
        private int flag = 0;

        private int rowIndex = 0;

        private string sqlstr;

        /// <summary>
        /// Pending save mode read by bt_keep_Click: 1 after btn_updata_Click, 2 after bt_add_Click.
        /// With any other value a save does nothing and shows no message.
        /// </summary>
        public int biaoshi = 0;

        /// <summary>
        /// SQL fragment that limits rows by 组别. It is built in tabControl2_SelectedIndexChanged and
        /// reused by bt_data_Click, so the bulk delete covers the same rows as the listing.
        /// </summary>
        private string str = "";

        /// <summary>
        /// Paging state: pageSize rows per page, nMax rows in dt, pageCount pages, and pageCurrent
        /// counted from 1. nCurrent is the index in dt of the first row that LoadData copies.
        /// </summary>
        private int pageSize;

        private int nMax;

        private int pageCount;

        private int pageCurrent;

        private int nCurrent;

        /// <summary>
        /// Schema copy of dt that holds only the current page. It is the grid's DataSource, so grid
        /// row indexes are indexes into dtTemp, not into dt.
        /// </summary>
        private DataTable dtTemp;

        /// <summary>
        /// 序号 value obtained for a new question in bt_add_Click and parsed as an int by addsql.
        /// </summary>
        private string timuxuhao;

        private IContainer components;

        /// <summary>
        /// Bottom button bar. jingyong enables or disables every control in it as one group.
        /// </summary>
        private Panel panel7;

        private QQButton bt_cancel;

        private QQButton bt_keep;

        private QQButton bt_updata;

        private QQButton bt_add;

        private QQButton bt_data;

        private QQButton bt_word;

        private QQButton bt_delete;

        private QQButton bt_excel;

        private Panel panel9;

        private Panel panel11;

        private TextBox ti;

        private TextBox jiexi;

        /// <summary>
        /// Options and picture area. xuan hides all of it on the 填空题 tab, which also hides the
        /// picture box inside it.
        /// </summary>
        private Panel panel10;

        private TextBox xuanxiang6;

        /// <summary>
        /// Paging bar, hidden by InitData when there is at most one page. It also holds the 序号 box,
        /// which is hidden along with it.
        /// </summary>
        private Panel panel8;

        private TextBox xuhao;

        private Label label7;

        private TabControl tabControl1;

        private TabPage tabPage5;

        private TabPage tabPage6;

        private DataGridView dataGridView2;

        private TabPage tabPage7;

        private ContextMenuStrip contextMenuStrip2;

        private ToolStripMenuItem tl_xiugai;

        private ToolStripMenuItem tl_del;

        private QQButton btn_last;

        private QQButton btn_first;

        private QQButton btn_down;

        private QQButton btn_up;

        private QQButton btn_confirm;

        private TextBox txtCurrentPage;

        private Label lblPageCount;

        private Panel panel1;

        private QQButton btn_search;

        private TextBox txt_search;

        private Label label1;

        private QQButton btn_all;

        private Panel pl_1;

        private TextBox xuanxiang1;

        private Label label8;

        private Panel pl_2;

        private TextBox xuanxiang2;

        private Label label6;

        private Panel pl_3;

        private TextBox xuanxiang3;

        private Label label5;

        private Panel pl_4;

        private TextBox xuanxiang4;

        private Label label4;

        private Panel pl_5;

        private TextBox xuanxiang5;

        private Label label3;

        private Panel pl_6;

        private Label label2;

        private GroupBox gb_timu;

        private Panel pl_daan;

        private Label label9;

        private ComboBox daan;

        private Panel pl_jiexi;

        private Label label10;

        private DataGridView dataGridView3;

        private DataGridView dataGridView4;

        private Panel panel2;

        private GroupBox groupBox2;

        private PictureBox pic_image;

        private Panel panel3;

        private QQButton btn_resetimage;

        private QQButton btn_addimage;

        private QQButton btn_batchimage;

        private QQButton bt_change;

        private QQButton qqButton1;

        private QQButton btn_see;

        private DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn1;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn13;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn14;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn15;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn16;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn17;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn19;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn20;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn21;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn22;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn23;

        private DataGridViewCheckBoxColumn 是否选择;

        private DataGridViewTextBoxColumn Col_xuhao;

        private DataGridViewTextBoxColumn Col_timu;

        private DataGridViewTextBoxColumn Col_daan;

        private DataGridViewTextBoxColumn Col_xuanxiang1;

        private DataGridViewTextBoxColumn Col_xuanxiang2;

        private DataGridViewTextBoxColumn Col_xuanxiang3;

        private DataGridViewTextBoxColumn Col_xuanxiang4;

        private DataGridViewTextBoxColumn Col_xuanxiang5;

        private DataGridViewTextBoxColumn Col_jiexi;

        private DataGridViewCheckBoxColumn Col1;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn5;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn6;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn7;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn8;

        private DataGridViewTextBoxColumn Col_xuanxiang6;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn9;

        private DataGridViewCheckBoxColumn Col2;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn10;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn11;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn12;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn18;

        private DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn2;

        private DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn3;

        private QQButton btn_txt;

        private TabPage tabPage1;

        private DataGridView dataGridView5;

        private DataGridViewCheckBoxColumn Col3;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn24;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn25;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn26;

        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn27;

        private DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn4;

        private Panel panel4;

        private TextBox txt_daan;

        private SplitContainer splitContainer1;

        /// <summary>
        /// Handler for the custom header check box that InitDataGrid installs on all four grids. It
        /// sets column 0, the selection check box, on every row of dg; dg holds only the current
        /// page, so rows on other pages are not selected.
        /// </summary>
        public void ch_OnCheckBoxClicked(object sender, datagridviewCheckboxHeaderEventArgs e)
        {
            foreach (DataGridViewRow row in dg.Rows)
            {
                row.Cells[0].Value = e.CheckedState;
            }
        }

        public TitleManage()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Asks for a folder of images and passes it to BatchBindImages. The guard refuses when the
        /// current tab's table has no rows, because images are matched to rows by position.
        /// </summary>
        private void btn_batchimage_Click(object sender, EventArgs e)
        {
            try
            {
                if (dt == null || dt.Rows.Count <= 0)
                {
                    Paway.Windows.Forms.Frm_msg.show("提示！", "当前题型没有可绑定图片的题目！", 1);
                    return;
                }

                using (FolderBrowserDialog dialog = new FolderBrowserDialog())
                {
                    dialog.Description = "请选择题目图片文件夹";
                    if (dialog.ShowDialog() != DialogResult.OK)
                    {
                        return;
                    }

                    string folderPath = dialog.SelectedPath;
                    if (string.IsNullOrEmpty(folderPath) || !Directory.Exists(folderPath))
                    {
                        Paway.Windows.Forms.Frm_msg.show("提示！", "图片文件夹不存在！", 1);
                        return;
                    }

                    BatchBindImages(folderPath);
                }
            }
            catch (Exception ex)
            {
                // Errors from the dialog or from the synchronous part of BatchBindImages land
                // here. Errors in the background part are reported by its callback instead.
                DialogUtil.Tip(ex);
                LogHelper.AppendLog(ex);
            }
        }

        /// <summary>
        /// Binds files named by number to rows of dt by position: 1.jpg goes to the first row,
        /// 2.png to the second, and so on. Each file's bytes are written to 照片 inside one
        /// transaction on a background delegate. Files that cannot be matched are counted and
        /// listed in the final report instead of failing the run.
        /// </summary>
        private void BatchBindImages(string folderPath)
        {
            // Only the top level of the folder is scanned, and only files accepted by
            // IsSupportedImageFile count.
            string[] imageFiles = Directory.GetFiles(folderPath)
                .Where(file => IsSupportedImageFile(file))
                .ToArray();
            if (imageFiles.Length == 0)
            {
                Paway.Windows.Forms.Frm_msg.show("提示！", "所选文件夹中没有可用图片文件！", 1);
                return;
            }

            Dictionary<int, string> imageMap = new Dictionary<int, string>();
            List<string> duplicateFiles = new List<string>();
            List<string> invalidNameFiles = new List<string>();
            foreach (string imageFile in imageFiles)
            {
                int sequence;
                // The name without its extension must parse as a positive int: 12.jpg gives 12 and
                // 01.png gives 1, while a.jpg, 0.jpg and -3.jpg are invalid.
                if (!int.TryParse(Path.GetFileNameWithoutExtension(imageFile), out sequence) || sequence <= 0)
                {
                    invalidNameFiles.Add(Path.GetFileName(imageFile));
                }
                else if (imageMap.ContainsKey(sequence))
                {
                    // When two files share a number, such as 3.jpg and 3.png, the one
                    // Directory.GetFiles returned first is kept and the other is reported as a
                    // duplicate.
                    duplicateFiles.Add(Path.GetFileName(imageFile));
                }
                else
                {
                    imageMap.Add(sequence, imageFile);
                }
            }

            // If no file has a usable number, nothing is written and no progress form is shown.
            if (imageMap.Count == 0)
            {
                string invalidMessage = invalidNameFiles.Count > 0 ? "\r\n无效文件名：" + string.Join("、", invalidNameFiles) : "";
                Paway.Windows.Forms.Frm_msg.show("提示！", "没有找到符合 1.jpg、2.jpg 规则的图片文件！" + invalidMessage, 1);
                return;
            }

            // The progress form is placed from the host form's bounds. Point.Empty and Size.Empty
            // are used when the control has no parent form.
            Form findForm = FindForm();
            Point location = findForm != null ? findForm.Location : Point.Empty;
            Size size = findForm != null ? findForm.Size : Size.Empty;
            Frm_pro frmPro = new Frm_pro(dt.Rows.Count, location, size);
            frmPro.Text = "批量添加题目图片";
            frmPro.Show();
            // The button stays disabled until the run ends, in success or failure, so a second
            // batch cannot start over the first.
            btn_batchimage.Enabled = false;

            // Runs off the UI thread. Every touch of the progress form or of controls must go
            // through Invoke.
            // The worker keeps the table it started on, which a tab switch or search replaces.
            DataTable table = dt;
            Action handler = () =>
            {
                int updatedCount = 0;
                int oversizeCount = 0;
                List<string> oversizeFiles = new List<string>();
                List<string> notFoundPathFiles = new List<string>();
                OleDbConnection conn = null;
                OleDbTransaction tran = null;
                try
                {
                    conn = MyMc.getcon();
                    tran = conn.BeginTransaction();
                    // Every row of table is visited, even rows without an image, so the value
                    // passed to shuzhi climbs to table.Rows.Count, the count the Frm_pro was built
                    // with.
                    for (int i = 0; i < table.Rows.Count; i++)
                    {
                        // Image numbers are row positions in table counted from 1, not ids. After
                        // a search, table holds only the matching rows, so the numbering follows
                        // the search result.
                        int sequence = i + 1;
                        string imagePath;
                        if (!imageMap.TryGetValue(sequence, out imagePath))
                        {
                            this.Invoke(new Action(() =>
                            {
                                frmPro.shuzhi(sequence);
                            }));
                            continue;
                        }

                        FileInfo fileInfo = new FileInfo(imagePath);
                        // Files over 3 × 1048576 bytes are skipped. A 3,200,000-byte file gives
                        // about 3.05 and is counted as oversize; a 3,145,728-byte file gives
                        // exactly 3 and is imported.
                        if ((float)fileInfo.Length / 1048576f > 3f)
                        {
                            oversizeCount++;
                            oversizeFiles.Add(Path.GetFileName(imagePath));
                            this.Invoke(new Action(() =>
                            {
                                frmPro.shuzhi(sequence);
                            }));
                            continue;
                        }

                        byte[] imageBytes = File.ReadAllBytes(imagePath);
                        // OleDb parameters are positional, so the image bytes must be added before
                        // the id to match the order of the two ? marks.
                        using (OleDbCommand command = new OleDbCommand("update 题库 set 照片=? where id=?", conn, tran))
                        {
                            command.Parameters.Add(new OleDbParameter("@0", imageBytes));
                            command.Parameters.Add(new OleDbParameter("@1", table.Rows[i]["id"]));
                            command.ExecuteNonQuery();
                        }

                        updatedCount++;
                        this.Invoke(new Action(() =>
                        {
                            frmPro.shuzhi(sequence);
                        }));
                    }

                    // Numbers larger than the row count never matched a row in the loop above.
                    // With 40 rows, 41.jpg and 100.jpg end up here.
                    foreach (KeyValuePair<int, string> pair in imageMap)
                    {
                        if (pair.Key > table.Rows.Count)
                        {
                            notFoundPathFiles.Add(Path.GetFileName(pair.Value));
                        }
                    }

                    // The commit runs only after every update has succeeded. Any exception before
                    // it reaches the catch below, which rolls back every row of this run.
                    tran.Commit();
                    string resultMessage = "批量加图完成！\r\n当前题型题目数：" + table.Rows.Count + "\r\n成功覆盖：" + updatedCount + " 张\r\n超出题目范围：" + notFoundPathFiles.Count + " 张\r\n超过3M未导入：" + oversizeCount + " 张\r\n无效文件名：" + invalidNameFiles.Count + " 个\r\n重复序号文件：" + duplicateFiles.Count + " 个";

                    if (notFoundPathFiles.Count > 0)
                    {
                        // Each list in the report names at most ten files, and adds a marker when
                        // there are more.
                        resultMessage += "\r\n超范围文件：" + string.Join("、", notFoundPathFiles.Take(10).ToArray());
                        if (notFoundPathFiles.Count > 10)
                        {
                            resultMessage += " 等";
                        }
                    }

                    if (oversizeFiles.Count > 0)
                    {
                        resultMessage += "\r\n超3M文件：" + string.Join("、", oversizeFiles.Take(10).ToArray());
                        if (oversizeFiles.Count > 10)
                        {
                            resultMessage += " 等";
                        }
                    }

                    if (invalidNameFiles.Count > 0)
                    {
                        resultMessage += "\r\n无效文件名：" + string.Join("、", invalidNameFiles.Take(10).ToArray());
                        if (invalidNameFiles.Count > 10)
                        {
                            resultMessage += " 等";
                        }
                    }

                    if (duplicateFiles.Count > 0)
                    {
                        resultMessage += "\r\n重复序号文件：" + string.Join("、", duplicateFiles.Take(10).ToArray());
                        if (duplicateFiles.Count > 10)
                        {
                            resultMessage += " 等";
                        }
                    }

                    // Closing the progress form, re-enabling the button, reloading and showing the
                    // report all touch controls, so they run on the UI thread through Invoke.
                    this.Invoke(new Action(() =>
                    {
                        try
                        {
                            frmPro.Close();
                        }
                        catch
                        {
                        }

                        frmPro.Dispose();
                        btn_batchimage.Enabled = true;
                        // Reloading the tab rereads 照片 from the database, because dt and dtTemp
                        // still hold the old images.
                        tabControl2_SelectedIndexChanged(this, EventArgs.Empty);
                        Paway.Windows.Forms.Frm_msg.show("提示！", resultMessage, 1, new Size(420, 260));
                    }));
                }
                catch
                {
                    // Rethrowing lets EndInvoke in the callback see the failure and report it on
                    // the UI thread.
                    if (tran != null)
                    {
                        tran.Rollback();
                    }

                    throw;
                }
                finally
                {
                    // MyMc.con_close is called whether the run committed or failed.
                    if (conn != null)
                    {
                        MyMc.con_close();
                    }
                }
            };

            // BeginInvoke runs the handler on a thread-pool thread. The callback is the only place
            // a failure shows up, because EndInvoke rethrows the handler's exception.
            handler.BeginInvoke(new AsyncCallback(ar =>
            {
                Exception ex = null;
                try
                {
                    handler.EndInvoke(ar);
                }
                catch (Exception exception)
                {
                    ex = exception;
                }

                // Only failures need handling here; on success the handler already cleaned up
                // through its own Invoke.
                if (ex != null)
                {
                    MethodInvoker invoker = delegate
                    {
                        try
                        {
                            frmPro.Close();
                        }
                        catch
                        {
                        }

                        frmPro.Dispose();
                        btn_batchimage.Enabled = true;
                        DialogUtil.Tip(ex);
                        LogHelper.AppendLog(ex);
                    };
                    // The callback runs on a pool thread, so InvokeRequired normally holds; the
                    // direct call covers the other case.
                    if (InvokeRequired)
                    {
                        Invoke(invoker);
                    }
                    else
                    {
                        invoker();
                    }
                }
            }), null);
        }

        /// <summary>
        /// Extension check that ignores case: Photo.JPG and a.Jpeg pass, while a file with no
        /// extension or a .tif file does not.
        /// </summary>
        private static bool IsSupportedImageFile(string filePath)
        {
            string extension = Path.GetExtension(filePath);
            if (string.IsNullOrEmpty(extension))
            {
                return false;
            }

            string normalized = extension.ToLowerInvariant();
            return normalized == ".bmp" || normalized == ".jpg" || normalized == ".jpeg" || normalized == ".gif" || normalized == ".png";
        }

        /// <summary>
        /// Loads the query into dt, numbers 序号 from 1, pages the rows into the grid through
        /// InitData and then adjusts all four grids. Errors such as a failed query are shown in a
        /// message box.
        /// </summary>
        private void InitDataGrid(string sql_str)
        {
            try
            {
                dt = MyMc.getDataTable(sql_str);

                // 序号 is display numbering by position in the query order (order by id), not a
                // stored value. The query selects it as an empty string so it can be filled in
                // here.
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    dt.Rows[i]["序号"] = i + 1;
                }

                InitData();
                // id and 照片 arrive from the query as extra grid columns. They are hidden rather
                // than removed, because xuanzhong reads id from the grid cell and 照片 from dtTemp.
                dg.Columns["id"].Visible = false;
                if (dg.Columns.Contains("照片")) dg.Columns["照片"].Visible = false;
                dataGridView4.AllowUserToAddRows = false;
                dataGridView5.AllowUserToAddRows = false;
                dataGridView3.AllowUserToAddRows = false;
                dataGridView2.AllowUserToAddRows = false;
                // Every load installs a new check box header cell on each of the four grids, each
                // wired to ch_OnCheckBoxClicked, which acts on dg.
                datagridviewCheckboxHeaderCell datagridviewCheckboxHeaderCell = new datagridviewCheckboxHeaderCell();
                datagridviewCheckboxHeaderCell.OnCheckBoxClicked += ch_OnCheckBoxClicked;
                (dataGridView2.Columns["是否选择"] as DataGridViewCheckBoxColumn).HeaderCell = datagridviewCheckboxHeaderCell;
                (dataGridView2.Columns["是否选择"] as DataGridViewCheckBoxColumn).HeaderText = "";
                dataGridView2.Columns["是否选择"].ReadOnly = false;
                datagridviewCheckboxHeaderCell = new datagridviewCheckboxHeaderCell();
                datagridviewCheckboxHeaderCell.OnCheckBoxClicked += ch_OnCheckBoxClicked;
                (dataGridView3.Columns["Col1"] as DataGridViewCheckBoxColumn).HeaderCell = datagridviewCheckboxHeaderCell;
                (dataGridView3.Columns["Col1"] as DataGridViewCheckBoxColumn).HeaderText = "";
                dataGridView3.Columns["Col1"].ReadOnly = false;
                datagridviewCheckboxHeaderCell = new datagridviewCheckboxHeaderCell();
                datagridviewCheckboxHeaderCell.OnCheckBoxClicked += ch_OnCheckBoxClicked;
                (dataGridView4.Columns["Col2"] as DataGridViewCheckBoxColumn).HeaderCell = datagridviewCheckboxHeaderCell;
                (dataGridView4.Columns["Col2"] as DataGridViewCheckBoxColumn).HeaderText = "";
                dataGridView4.Columns["Col2"].ReadOnly = false;
                datagridviewCheckboxHeaderCell = new datagridviewCheckboxHeaderCell();
                datagridviewCheckboxHeaderCell.OnCheckBoxClicked += ch_OnCheckBoxClicked;
                (dataGridView5.Columns["Col3"] as DataGridViewCheckBoxColumn).HeaderCell = datagridviewCheckboxHeaderCell;
                (dataGridView5.Columns["Col3"] as DataGridViewCheckBoxColumn).HeaderText = "";
                dataGridView5.Columns["Col3"].ReadOnly = false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "提示！");
            }
        }

        /// <summary>
        /// Resets paging to page 1 across the whole of dt and shows that page.
        /// </summary>
        private void InitData()
        {
            pageSize = 100;
            nMax = dt.Rows.Count;
            // Page count is rounded up: 250 rows give 250 / 100 = 2 with remainder 50, so 3 pages;
            // 200 rows give exactly 2; 0 rows give 0.
            pageCount = nMax / pageSize;
            if ((nMax % pageSize) > 0)
            {
                pageCount++;
            }

            if (pageCount <= 1)
            {
                panel8.Visible = false;
            }
            else
            {
                panel8.Visible = true;
            }

            // nCurrent must be reset along with pageCurrent, because LoadData starts copying at
            // nCurrent.
            pageCurrent = 1;
            nCurrent = 0;
            LoadData();
        }

        /// <summary>
        /// Copies rows from nCurrent up to the end of the page from dt into a fresh dtTemp, binds
        /// it to dg and updates the page labels. Callers set pageCurrent and nCurrent first, and
        /// the loop advances nCurrent to the page end as it copies.
        /// </summary>
        private void LoadData()
        {
            int num = 0;
            int num2 = 0;
            dtTemp = dt.Clone();
            // The last page ends at nMax instead of a full page: with 250 rows, page 3 copies rows
            // 200 to 249.
            if (pageCurrent == pageCount)
            {
                num2 = nMax;
            }
            else
            {
                num2 = pageSize * pageCurrent;
            }

            num = nCurrent;
            lblPageCount.Text = pageCount.ToString();
            txtCurrentPage.Text = Convert.ToString(pageCurrent);
            // With no rows pageCount is 0, so pageCurrent 1 does not equal it and num2 would be
            // 100. Returning here keeps the loop from reading dt.Rows[0].
            if (dt.Rows.Count <= 0)
            {
                dg.DataSource = dtTemp;
                return;
            }

            // ImportRow copies each row, so edits to dtTemp do not reach dt, and edits to dt do
            // not reach dtTemp.
            for (int i = num; i < num2; i++)
            {
                dtTemp.ImportRow(dt.Rows[i]);
                nCurrent++;
            }

            dg.DataSource = dtTemp;
        }

        /// <summary>
        /// Steps back one page. At page 1 the value is restored and a message is shown instead of a
        /// reload.
        /// </summary>
        private void btn_up_Click(object sender, EventArgs e)
        {
            pageCurrent--;
            if (pageCurrent <= 0)
            {
                pageCurrent = 1;
                Paway.Windows.Forms.Frm_msg.show("提示", "已经是第一页，请点击“下一页”查看！", 1);
            }
            else
            {
                nCurrent = pageSize * (pageCurrent - 1);
                LoadData();
            }
        }

        /// <summary>
        /// Steps forward one page. Past the last page the value is clamped back and a message is
        /// shown.
        /// </summary>
        private void btn_down_Click(object sender, EventArgs e)
        {
            pageCurrent++;
            if (pageCurrent > pageCount)
            {
                pageCurrent = pageCount;
                Paway.Windows.Forms.Frm_msg.show("提示", "已经是最后一页，请点击“上一页”查看！", 1);
            }
            else
            {
                nCurrent = pageSize * (pageCurrent - 1);
                LoadData();
            }
        }

        /// <summary>
        /// Going to the first page is a full InitData reset; nothing happens when already on page
        /// 1.
        /// </summary>
        private void btn_first_Click(object sender, EventArgs e)
        {
            if (pageCurrent != 1)
            {
                InitData();
            }
        }

        /// <summary>
        /// Jumps to the last page; with 3 pages nCurrent becomes 200.
        /// </summary>
        private void btn_last_Click(object sender, EventArgs e)
        {
            if (pageCurrent != pageCount)
            {
                pageCurrent = pageCount;
                nCurrent = pageSize * (pageCurrent - 1);
                LoadData();
            }
        }

        /// <summary>
        /// Accepts only a whole number from 1 to pageCount. Input such as 0, abc, or 4 when there
        /// are 3 pages is rejected with a message.
        /// </summary>
        private void btn_confirm_Click(object sender, EventArgs e)
        {
            int page;
            if (!int.TryParse(txtCurrentPage.Text.Trim(), out page) || page > pageCount || page <= 0)
            {
                Paway.Windows.Forms.Frm_msg.show("提示", "页码填写错误！", 1, new Size(280, 160));
                return;
            }

            pageCurrent = page;
            nCurrent = pageSize * (pageCurrent - 1);
            LoadData();
        }

        /// <summary>
        /// All four grids share this handler. While bj is true, the editors keep the user's unsaved
        /// input instead of being refilled from the row the cursor enters.
        /// </summary>
        private void dataGridView2_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (!bj)
            {
                xuanzhong(dg);
            }
        }

        /// <summary>
        /// Copies the current row of the given grid into the detail editors and picture box, and
        /// stores its id in id_timu for later saves and image actions. An empty grid clears the
        /// editors, and errors are shown and logged rather than thrown.
        /// </summary>
        private void xuanzhong(DataGridView nn)
        {
            try
            {
                if (nn.Rows.Count <= 0)
                {
                    empty();
                    return;
                }

                // The grid row index is used directly on dtTemp, because dtTemp is the grid's
                // DataSource and page rows keep their order.
                rowIndex = nn.CurrentCell.RowIndex;
                // A deleted row's fields cannot be read, so the editors keep their previous
                // content.
                if (dtTemp.Rows[rowIndex].RowState == DataRowState.Deleted)
                {
                    return;
                }

                // id is read from the grid cell, so the hidden id column set up in InitDataGrid
                // must stay in the grid.
                id_timu = int.Parse(nn["id", rowIndex].Value.ToString());
                xuhao.Text = dtTemp.Rows[rowIndex]["序号"].ToString();
                ti.Text = dtTemp.Rows[rowIndex]["题目"].ToString();
                daan.Text = dtTemp.Rows[rowIndex]["答案"].ToString();
                txt_daan.Text = dtTemp.Rows[rowIndex]["答案"].ToString();
                jiexi.Text = dtTemp.Rows[rowIndex]["解析"].ToString();
                // Only the choice tabs (flag 0 and 1) select 选项1 to 选项5. Reading them on the other
                // tabs would fail because those columns are not there.
                if (flag < 2)
                {
                    xuanxiang1.Text = dtTemp.Rows[rowIndex]["选项1"].ToString();
                    xuanxiang2.Text = dtTemp.Rows[rowIndex]["选项2"].ToString();
                    xuanxiang3.Text = dtTemp.Rows[rowIndex]["选项3"].ToString();
                    xuanxiang4.Text = dtTemp.Rows[rowIndex]["选项4"].ToString();
                    xuanxiang5.Text = dtTemp.Rows[rowIndex]["选项5"].ToString();
                }

                if (flag == 1)
                {
                    xuanxiang6.Text = dtTemp.Rows[rowIndex]["选项6"].ToString();
                }

                // 照片 holds image bytes or DBNull; when there are no bytes, the built-in nophoto
                // resource is shown.
                if (dtTemp.Rows[rowIndex]["照片"] != DBNull.Value)
                {
                    MemoryStream stream = new MemoryStream((byte[])dtTemp.Rows[rowIndex]["照片"]);
                    this.pic_image.BackgroundImage = Image.FromStream(stream);
                }
                else
                {
                    this.pic_image.BackgroundImage = MyProject.Properties.Resources.nophoto;
                }
            }
            catch (Exception ex)
            {
                DialogUtil.Tip(ex);
                LogHelper.AppendLog(ex);
            }
        }

        /// <summary>
        /// Shows the editor parts that fit tx. 单选题 gets five options, 多选题 six and 判断题 none, each
        /// with the combo box for the answer. 填空题 gets a free-text answer box and hides the options
        /// area.
        /// </summary>
        private void xuan()
        {
            if (tx == "单选题" || tx == "多选题")
            {
                pl_1.Visible = true;
                pl_2.Visible = true;
                pl_3.Visible = true;
                pl_4.Visible = true;
                pl_5.Visible = true;
                pl_6.Visible = false;
                panel10.Visible = true;
                pl_daan.Dock = DockStyle.Top;
                txt_daan.Visible = false;
                daan.Visible = true;
            }

            // This runs after the block above, which hid pl_6, so for 多选题 the sixth option is
            // shown again.
            if (tx == "多选题")
            {
                pl_6.Visible = true;
                panel10.Visible = true;
            }

            if (tx == "判断题")
            {
                pl_1.Visible = false;
                pl_2.Visible = false;
                pl_3.Visible = false;
                pl_4.Visible = false;
                pl_5.Visible = false;
                pl_6.Visible = false;
                panel10.Visible = true;
                pl_daan.Dock = DockStyle.Top;
                txt_daan.Visible = false;
                daan.Visible = true;
            }

            // Option panel visibility is left unchanged here because hiding panel10 hides them
            // all; returning to a choice tab resets them in the first block.
            if (tx == "填空题")
            {
                panel10.Visible = false;
                pl_daan.Dock = DockStyle.Left;
                txt_daan.Visible = true;
                daan.Visible = false;
            }
        }

        /// <summary>
        /// Reloads the selected tab from the database: it sets flag, dg, tx, the answer choices and
        /// sqlstr, then clears the editors, loads through InitDataGrid, selects the first row and
        /// adjusts the layout. It is public and also serves as the general reload after saves,
        /// deletes, imports and image changes, which returns the view to page 1.
        /// </summary>
        public void tabControl2_SelectedIndexChanged(object sender, EventArgs e)
        {
            flag = tabControl1.SelectedIndex;
            // When the random ordering setting has exactly this value, the list is limited to rows
            // whose 组别 equals CommonClass.ManageNumber; otherwise it is limited to rows with no
            // 组别.
            if (CommonClass.TitleRandom == "order by newid()")
            {
                str = " and 组别='" + CommonClass.ManageNumber + "' ";
            }
            else
            {
                str = "and (组别 is null or 组别='')";
            }

            // Each query adds a constant 'False' column for the selection check box and an empty
            // 序号 column that InitDataGrid fills in. Only the choice types select option columns,
            // and only 多选题 selects 选项6.
            if (flag == 0)
            {
                this.bt_change.Visible = true;
                dg = dataGridView2;
                daan.DataSource = List_danxuan;
                tx = "单选题";
                sqlstr = "select 'False' as 是否选择,'' as 序号, id,题目,答案,解析,选项1,选项2,选项3,选项4 ,选项5,照片 from 题库 where 题型='" + tx + "' and 科目='" + CommonClass.kemu + "'" + str + " order by id";
            }

            if (flag == 1)
            {
                this.bt_change.Visible = true;
                dg = dataGridView3;
                tx = "多选题";
                daan.DataSource = List_duoxuan;
                sqlstr = "select 'False' as 是否选择, '' as 序号,id,题目,答案,解析,选项1,选项2,选项3,选项4,选项5,选项6,照片 from 题库 where 题型='" + tx + "' and 科目='" + CommonClass.kemu + "'" + str + " order by id";
            }

            if (flag == 2)
            {
                this.bt_change.Visible = false;
                dg = dataGridView4;
                tx = "判断题";
                daan.DataSource = List_panduan;
                sqlstr = "select 'False' as 是否选择,'' as 序号,id,题目,答案,解析,照片 from 题库 where 题型='" + tx + "' and 科目='" + CommonClass.kemu + "'" + str + "  order by id";
            }

            if (flag == 3)
            {
                this.bt_change.Visible = false;
                dg = dataGridView5;
                tx = "填空题";
                daan.DataSource = null;
                sqlstr = "select 'False' as 是否选择,'' as 序号,id,题目,答案,解析,照片 from 题库 where 题型='" + tx + "' and 科目='" + CommonClass.kemu + "'" + str + "  order by id";
            }

            // rowIndex is reset before loading so that no stale position carries over from the
            // previous tab.
            rowIndex = -1;
            empty();
            InitDataGrid(sqlstr);
            dg.Focus();
            if (dg.Rows.Count > 0)
            {
                dg.Rows[0].Selected = true;
            }

            // xuan must run after tx is set above; calling it earlier would lay out the previous
            // type.
            xuan();
        }

        /// <summary>
        /// Clears the question, option and explanation boxes; the answer boxes, 序号 and the picture
        /// are left as they are.
        /// </summary>
        private void empty()
        {
            xuanxiang1.Text = "";
            xuanxiang2.Text = "";
            xuanxiang3.Text = "";
            xuanxiang4.Text = "";
            xuanxiang5.Text = "";
            xuanxiang6.Text = "";
            jiexi.Text = "";
            ti.Text = "";
        }

        /// <summary>
        /// Switches between view mode (true) and edit mode (false). In view mode the editors are
        /// read-only and the bottom buttons are enabled; in edit mode it is the reverse, and bj
        /// records edit mode. txt_daan is not affected.
        /// </summary>
        private void jingyong(bool whether)
        {
            xuanxiang1.ReadOnly = whether;
            xuanxiang2.ReadOnly = whether;
            xuanxiang3.ReadOnly = whether;
            xuanxiang4.ReadOnly = whether;
            xuanxiang5.ReadOnly = whether;
            xuanxiang6.ReadOnly = whether;
            ti.ReadOnly = whether;
            jiexi.ReadOnly = whether;
            daan.Enabled = (!whether);
            // This loop also reaches bt_keep and bt_cancel, which sit in panel7, so the two lines
            // after it must come later to give those two buttons the opposite state.
            foreach (Control control in panel7.Controls)
            {
                control.Enabled = whether;
            }

            this.bt_keep.Enabled = (!whether);
            this.bt_cancel.Enabled = (!whether);
            bj = !whether;
        }

        /// <summary>
        /// Enters update mode for the row already shown. Nothing is reloaded; the user edits the
        /// current values.
        /// </summary>
        private void btn_updata_Click(object sender, EventArgs e)
        {
            if (dg != null && dg.Rows.Count <= 0)
            {
                return;
            }

            jingyong(false);
            biaoshi = 1;
        }

        /// <summary>
        /// Enters add mode with empty editors and the next 序号 from MyMc.GetID for the current type.
        /// </summary>
        private void bt_add_Click(object sender, EventArgs e)
        {
            empty();
            jingyong(false);
            biaoshi = 2;
            timuxuhao = MyMc.GetID(tx, "序号").ToString();
            xuhao.Text = timuxuhao;
            if (dg.Rows.Count > 0)
            {
                // Scrolls to the bottom of the current page so the grid shows where the list ends.
                dg.FirstDisplayedScrollingRowIndex = dg.Rows.Count - 1;
            }
        }

        /// <summary>
        /// Saves according to biaoshi and returns to view mode on success. On failure the editors
        /// stay in edit mode so the input is not lost.
        /// </summary>
        private void bt_keep_Click(object sender, EventArgs e)
        {
            // This local variable hides the tab-index field flag inside this method.
            bool flag = false;
            if (biaoshi == 1)
            {
                flag = updatasql();
            }

            if (biaoshi == 2)
            {
                flag = addsql();
            }

            if (flag)
            {
                // After an insert, the tab is reloaded, which returns to page 1. The view then
                // moves to the last page and scrolls down, since the list is ordered by id.
                if (biaoshi == 2)
                {
                    tabControl2_SelectedIndexChanged(sender, e);
                    btn_last_Click(sender, e);
                    if (dg.Rows.Count > 0)
                    {
                        dg.FirstDisplayedScrollingRowIndex = dg.Rows.Count - 1;
                    }
                }

                jingyong(true);
            }
            else
            {
                if (biaoshi == 1)
                {
                    Paway.Windows.Forms.Frm_msg.show("提示", "更新失败！", 1, new Size(280, 160));
                }

                if (biaoshi == 2)
                {
                    Paway.Windows.Forms.Frm_msg.show("提示", "添加失败！", 1, new Size(280, 160));
                }
            }
        }

        /// <summary>
        /// Deletes the rows whose selection box is checked, with one delete statement per id, then
        /// reloads the tab. Only rows of dg, the current page, are checked; if none is checked, a
        /// message is shown and nothing is deleted.
        /// </summary>
        private void deletesql(object sender, EventArgs e)
        {
            try
            {
                if (dg != null && dg.Rows.Count <= 0)
                {
                    return;
                }

                List<int> list = new List<int>();
                foreach (DataGridViewRow row in dg.Rows)
                {
                    int result;
                    int.TryParse(row.Cells["id"].Value.ToString(), out result);
                    bool result2 = false;
                    // The check box value is read as text, so this works both for the query's
                    // 'False' string and for a bool set by the header box or by the user.
                    if (bool.TryParse(row.Cells[0].Value.ToString(), out result2) && result2)
                    {
                        list.Add(result);
                    }
                }

                if (list.Count <= 0)
                {
                    Paway.Windows.Forms.Frm_msg.show("提示", "请选择一条记录！", 1, new Size(280, 160));
                    return;
                }

                for (int i = 0; i < list.Count; i++)
                {
                    string sql_str = "delete from 题库  where id =" + list[i].ToString();
                    MyMc.getsqlcom(sql_str);
                }

                Paway.Windows.Forms.Frm_msg.show("提示", "删除成功！", 1, new Size(280, 160));
                tabControl2_SelectedIndexChanged(sender, e);
            }
            catch (Exception ex)
            {
                DialogUtil.Tip(ex);
                LogHelper.AppendLog(ex);
            }
        }

        /// <summary>
        /// Writes the editors back to the row whose id is id_timu and mirrors the values into the
        /// current dtTemp row, so the grid shows them without a reload. dt is not changed, so
        /// paging away and back shows the old values until the next reload. Any error is shown and
        /// logged, and the method returns false.
        /// </summary>
        private bool updatasql()
        {
            try
            {
                int index = dg.CurrentRow.Index;
                // Parameters are positional and must follow the order of the ? marks: 题目, 答案, 解析,
                // then 选项1 to 选项5, then 选项6.
                List<object> parameters = new List<object> { ti.Text, tx == "填空题" ? txt_daan.Text : daan.Text, jiexi.Text.ToString() };
                // 科目 and 组别 are set from CommonClass on every update, so an updated row takes on
                // the current group.
                string sql_str = " update 题库 set 科目='" + CommonClass.kemu + "', 题目=?, 答案=?, 组别='" + CommonClass.ManageNumber + "', 解析=?";
                if (tx == "单选题" || tx == "多选题")
                {
                    sql_str = sql_str + ", 选项1=?, 选项2=?, 选项3=?, 选项4=?, 选项5=?";
                    parameters.AddRange(new object[] { xuanxiang1.Text.ToString(), xuanxiang2.Text.ToString(), xuanxiang3.Text.ToString(), xuanxiang4.Text.ToString(), xuanxiang5.Text.ToString() });
                    dtTemp.Rows[index]["选项1"] = xuanxiang1.Text.ToString();
                    dtTemp.Rows[index]["选项2"] = xuanxiang2.Text.ToString();
                    dtTemp.Rows[index]["选项3"] = xuanxiang3.Text.ToString();
                    dtTemp.Rows[index]["选项4"] = xuanxiang4.Text.ToString();
                    dtTemp.Rows[index]["选项5"] = xuanxiang5.Text.ToString();
                }

                if (tx == "多选题")
                {
                    sql_str = sql_str + ", 选项6=?";
                    parameters.Add(xuanxiang6.Text.ToString());
                    dtTemp.Rows[index]["选项6"] = xuanxiang6.Text.ToString();
                }

                sql_str = sql_str + " where id =" + id_timu;
                MyMc.getsqlcom(sql_str, parameters.ToArray());

                // For 填空题 the answer is first taken from the combo box and then overwritten with
                // txt_daan, so dtTemp ends up holding the text answer.
                dtTemp.Rows[index]["题目"] = ti.Text.ToString();
                dtTemp.Rows[index]["答案"] = daan.Text.ToString();
                if (tx == "填空题")
                {
                    dtTemp.Rows[index]["答案"] = txt_daan.Text.ToString();
                }

                dtTemp.Rows[index]["解析"] = jiexi.Text.ToString();
                Paway.Windows.Forms.Frm_msg.show("提示!", "更新成功!", 1);
                return true;
            }
            catch (Exception ex)
            {
                DialogUtil.Tip(ex);
                LogHelper.AppendLog(ex);
                return false;
            }
        }

        /// <summary>
        /// Inserts a new row of type tx from the editors, with 序号 from timuxuhao and 组别 and 科目 from
        /// CommonClass, and picks the column list by type. An empty question is refused before any
        /// SQL runs. A failed int.Parse of timuxuhao or a failed insert lands in the catch and
        /// returns false.
        /// </summary>
        private bool addsql()
        {
            try
            {
                if (ti.Text.Trim() == "")
                {
                    MessageBox.Show("请输入题目!", "提示");
                    ti.Focus();
                    return false;
                }

                string sql_str = "";
                if (tx == "多选题")
                {
                    // 题目 and 答案 are passed untrimmed, while the explanation and options are
                    // trimmed. The order of the ? marks must again match the column list.
                    sql_str = " insert into  题库 (序号,组别,科目,题目,答案,解析,选项1,选项2,选项3,选项4,选项5,选项6,题型)values (" + int.Parse(timuxuhao) + ",'" + CommonClass.ManageNumber + "','" + CommonClass.kemu + "',?,?,?,?,?,?,?,?,?,'" + tx + "')";
                    MyMc.getsqlcom(sql_str, ti.Text, daan.Text, jiexi.Text.Trim(), xuanxiang1.Text.Trim(), xuanxiang2.Text.Trim(), xuanxiang3.Text.Trim(), xuanxiang4.Text.Trim(), xuanxiang5.Text.Trim(), xuanxiang6.Text.Trim());
                }
                else if (tx == "单选题")
                {
                    sql_str = " insert into 题库 (序号,组别,科目,题目,答案,解析,选项1,选项2,选项3,选项4,选项5,题型)values (" + int.Parse(timuxuhao) + ",'" + CommonClass.ManageNumber + "','" + CommonClass.kemu + "',?,?,?,?,?,?,?,?,'" + tx + "')";
                    MyMc.getsqlcom(sql_str, ti.Text, daan.Text, jiexi.Text.Trim(), xuanxiang1.Text.Trim(), xuanxiang2.Text.Trim(), xuanxiang3.Text.Trim(), xuanxiang4.Text.Trim(), xuanxiang5.Text.Trim());
                }
                else if (tx == "判断题")
                {
                    sql_str = " insert into 题库 (序号,组别,科目,题目,答案,解析,题型)values (" + Int32.Parse(timuxuhao) + ",'" + CommonClass.ManageNumber + "','" + CommonClass.kemu + "',?,?,?,'" + tx + "')";
                    MyMc.getsqlcom(sql_str, ti.Text, daan.Text, jiexi.Text.Trim());
                }
                else if (tx == "填空题")
                {
                    sql_str = " insert into 题库 (序号,组别,科目,题目,答案,解析,题型)values (" + Int32.Parse(timuxuhao) + ",'" + CommonClass.ManageNumber + "','" + CommonClass.kemu + "',?,?,?,'" + tx + "')";
                    MyMc.getsqlcom(sql_str, ti.Text, txt_daan.Text, jiexi.Text.Trim());
                }

                Paway.Windows.Forms.Frm_msg.show("提示!", "添加成功!", 1);
                return true;
            }
            catch (Exception ex)
            {
                DialogUtil.Tip(ex);
                LogHelper.AppendLog(ex);
                return false;
            }
        }

        /// <summary>
        /// Cancels any tab change while bj is true, so unsaved edits cannot be carried over to
        /// another type.
        /// </summary>
        private void tabControl2_Selecting(object sender, TabControlCancelEventArgs e)
        {
            e.Cancel = bj;
        }

        /// <summary>
        /// Cancel: returns to view mode and refills the editors from the current row, which
        /// discards the unsaved input.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            jingyong(true);
            xuanzhong(dg);
        }

        /// <summary>
        /// After confirmation, deletes every row of the current 科目 and 题型 within the 组别 scope in
        /// str, including rows on other pages or outside a search result. It then empties both
        /// tables in memory instead of reloading.
        /// </summary>
        private void bt_data_Click(object sender, EventArgs e)
        {
            if (dg != null && dg.Rows.Count <= 0)
            {
                return;
            }

            if (Paway.Windows.Forms.Frm_msg.show("提示！", "您确定要清空当前所有数据吗？", 2))
            {
                MyMc.getsqlcom("delete from 题库 where 科目='" + CommonClass.kemu + "' and 题型='" + tx + "'" + str);
                Paway.Windows.Forms.Frm_msg.show("提示！", "当前显示的数据删除完成！", 1);
                // Clearing the bound table and dt keeps the grid in step with the delete without
                // running another query; InitData then resets paging for zero rows.
                DataTable dataTable = (DataTable)dg.DataSource;
                dataTable.Rows.Clear();
                dg.DataSource = dataTable;
                dt.Rows.Clear();
                InitData();
                empty();
            }
        }

        /// <summary>
        /// The import dialog is modal, and the tab is reloaded afterwards to show whatever it
        /// added; the Word and TXT imports follow the same pattern.
        /// </summary>
        private void bt_excel_Click(object sender, EventArgs e)
        {
            ImportExcelFrm importExcelFrm = new ImportExcelFrm();
            importExcelFrm.ShowDialog();
            tabControl2_SelectedIndexChanged(sender, e);
        }

        private void bt_word_Click(object sender, EventArgs e)
        {
            ImportWordFrm importWordFrm = new ImportWordFrm();
            importWordFrm.KeMu = CommonClass.kemu;
            importWordFrm.ShowDialog();
            tabControl2_SelectedIndexChanged(sender, e);
        }

        /// <summary>
        /// Shared KeyDown handler for all four grids: the Delete key removes the checked rows, just
        /// as the delete button does.
        /// </summary>
        private void dataGridView4_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyData == Keys.Delete)
            {
                deletesql(sender, e);
            }
        }

        /// <summary>
        /// Both context menu items act only outside edit mode.
        /// </summary>
        private void tl_xiugai_Click(object sender, EventArgs e)
        {
            if (!bj)
            {
                btn_updata_Click(sender, e);
            }
        }

        private void tl_del_Click(object sender, EventArgs e)
        {
            if (!bj)
            {
                deletesql(sender, e);
            }
        }

        /// <summary>
        /// Searches the current tab's questions for a substring of 题目. The tab is reloaded first so
        /// the search runs over the full list, not over an earlier result; dt is then replaced by a
        /// copy holding only the matches and paged from page 1.
        /// </summary>
        private void btn_search_Click(object sender, EventArgs e)
        {
            string value = txt_search.Text.Trim();
            this.tabControl2_SelectedIndexChanged(sender, e);
            if (string.IsNullOrEmpty(value))
            {
                return;
            }
            // Quotes are doubled and the wildcard and bracket characters are bracketed, to keep the
            // DataTable filter expression valid and to match them as written.
            DataRow[] array = this.dt.Select("题目 like '%" + Regex.Replace(value, @"[*%\[\]]", "[$0]").Replace("'", "''") + "%'");
            if (array.Length == 0)
            {
                Paway.Windows.Forms.Frm_msg.show("提示", "没有查到有关这个题目的任何信息!", 1);
                return;
            }
            // The imported rows keep their 序号 from the full list, so a result may show 序号 5 and
            // 17.
            this.dt = this.dt.Clone();
            for (int i = 0; i < array.Length; i++)
            {
                DataRow dataRow = array[i];
                this.dt.ImportRow(dataRow);
            }
            this.InitData();
            this.dg.Focus();
            if (this.dg.Rows.Count > 0)
            {
                this.dg.Rows[0].Selected = true;
            }
        }

        /// <summary>
        /// Shows all rows again; reloading the tab drops any search result.
        /// </summary>
        private void btn_all_Click(object sender, EventArgs e)
        {
            tabControl2_SelectedIndexChanged(sender, e);
        }

        private void txt_search_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                btn_search_Click(sender, e);
            }
        }

        /// <summary>
        /// The image change is written for id_timu, then the whole tab is reloaded so dt and dtTemp
        /// pick up the new 照片. The reload returns the view to page 1.
        /// </summary>
        private void btn_addimage_Click(object sender, EventArgs e)
        {
            DealdbImg.ChangePhoto(pic_image, id_timu.ToString(), "题库");
            tabControl2_SelectedIndexChanged(sender, e);
        }

        private void btn_resetimage_Click(object sender, EventArgs e)
        {
            DealdbImg.SetNullImage(pic_image, id_timu.ToString(), "题库", false);
            tabControl2_SelectedIndexChanged(sender, e);
        }

        /// <summary>
        /// Returns one more than the highest filled option number among 选项2 to 选项6, for use as the
        /// exclusive upper bound of Random.Next. With 选项1 to 选项4 filled it returns 5, so Next(1, 5)
        /// yields 1 to 4. Only the highest filled column counts: with 选项5 filled and 选项3 empty it
        /// still returns 6. It returns 2 when 选项2 to 选项6 are all empty or absent.
        /// </summary>
        private int maxnum(DataRow dr)
        {
            if (contain("选项6", dr))
            {
                return 7;
            }

            if (contain("选项5", dr))
            {
                return 6;
            }

            if (contain("选项4", dr))
            {
                return 5;
            }

            if (contain("选项3", dr))
            {
                return 4;
            }

            if (contain("选项2", dr))
            {
                return 3;
            }

            return 2;
        }

        /// <summary>
        /// False when the column is not in the row's table (true/false and fill-in queries have no
        /// option columns) or when the value is empty.
        /// </summary>
        private bool contain(string str, DataRow dr)
        {
            if (!dr.Table.Columns.Contains(str))
            {
                return false;
            }

            if (string.IsNullOrEmpty(dr[str].ToString()))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Maps an answer letter to its option number counted from 1, A to 1 up to F to 6.
        /// returnstr does the reverse, so returnstr(returnnum("C")) is "C".
        /// </summary>
        private int returnnum(string str)
        {
            if (str == "A")
            {
                return 1;
            }

            if (str == "B")
            {
                return 2;
            }

            if (str == "C")
            {
                return 3;
            }

            if (str == "D")
            {
                return 4;
            }

            if (str == "E")
            {
                return 5;
            }

            if (str == "F")
            {
                return 6;
            }

            return 5;
        }

        private string returnstr(int num)
        {
            if (num == 1)
            {
                return "A";
            }

            if (num == 2)
            {
                return "B";
            }

            if (num == 3)
            {
                return "C";
            }

            if (num == 4)
            {
                return "D";
            }

            if (num == 5)
            {
                return "E";
            }

            if (num == 6)
            {
                return "F";
            }

            return "A";
        }

        /// <summary>
        /// Shuffles the answers of the whole current table for a choice type by swapping option
        /// texts, and writes each changed row back. It runs on a background delegate with a
        /// progress form. For 单选题 the correct option moves to a random other position; for 多选题 one
        /// correct and one incorrect option trade places. The button is hidden on the other tabs.
        /// </summary>
        private void bt_change_Click(object sender, EventArgs e)
        {
            if (dt == null)
            {
                return;
            }

            if (dt.Rows.Count == 0)
            {
                return;
            }

            Form findForm = FindForm();
            if (findForm == null)
            {
                return;
            }

            Point location = findForm.Location;
            Size size = findForm.Size;
            int maxProgress = dt.Rows.Count;
            // The update text depends on the type: the 多选题 form adds 选项6, so its parameter list is
            // one longer.
            string strUpdate = "";
            if (tx == "单选题")
            {
                strUpdate = " update 题库 set 答案=?,选项1=?,选项2=?,选项3=?,选项4=?,选项5=? where id=?";
            }

            if (tx == "多选题")
            {
                strUpdate = " update 题库 set 答案=?,选项1=?,选项2=?,选项3=?,选项4=?,选项5=?,选项6=? where id=?";
            }

            Frm_pro frmPro = new Frm_pro(maxProgress, location, size);
            frmPro.Text = "变换答案";
            frmPro.Show();
            bt_change.Enabled = false;
            // The worker keeps the table and type it started on, which a tab switch or search replaces.
            DataTable table = dt;
            string type = tx;
            Action handler = delegate
            {
                string text = "";
                string text2 = "";
                string text3 = "";
                DataRow dataRow = null;
                // A single Random is used for the whole run and is created on the worker thread.
                Random random = new Random();
                for (int i = 0; i < table.Rows.Count; i++)
                {
                    dataRow = table.Rows[i];
                    if (type == "单选题")
                    {
                        int num = returnnum(dataRow["答案"].ToString());
                        int num2 = maxnum(table.Rows[i]);
                        int num3;
                        // The loop redraws until the new position differs from the current answer,
                        // unless the answer is the only option. With answer B (2) and four options
                        // it picks 1, 3 or 4.
                        do
                        {
                            num3 = random.Next(1, num2);
                        }
                        while (num3 == num && num2 > 2);

                        // Swap for 单选题: with answer B (num 2) and a draw of 4, 选项2 and 选项4
                        // exchange texts and the answer becomes D, so the same text stays correct.
                        string text4 = "选项" + num;
                        dataRow["答案"] = returnstr(num3);
                        text = dataRow[text4].ToString();
                        dataRow[text4] = dataRow["选项" + num3];
                        dataRow[string.Concat("选项", num3, "")] = text;
                        // Each row is written separately without a transaction, so rows already
                        // written stay changed if a later row fails.
                        MyMc.getsqlcom(strUpdate, dataRow["答案"].ToString(), dataRow["选项1"].ToString(), dataRow["选项2"].ToString(), dataRow["选项3"].ToString(), dataRow["选项4"].ToString(), dataRow["选项5"].ToString(), dataRow["id"].ToString());
                    }

                    if (type == "多选题")
                    {
                        // text2 collects the letters of filled options that appear in the answer,
                        // and text3 those that do not. With answer AC and 选项1 to 选项4 filled, they
                        // are AC and BD.
                        text3 = (text2 = "");
                        for (int j = 0; j < 6; j++)
                        {
                            if (!string.IsNullOrEmpty(dataRow[("选项" + (j + 1).ToString())].ToString()))
                            {
                                string text5 = returnstr(j + 1);
                                // IndexOf finds the letter anywhere in the answer text, so the
                                // answer letters may be stored in any order.
                                if (dataRow["答案"].ToString().IndexOf(text5) > -1)
                                {
                                    text2 += text5;
                                }
                                else
                                {
                                    text3 += text5;
                                }
                            }
                        }

                        // A row whose filled options are all correct or all incorrect has nothing
                        // to swap, and is neither changed nor written.
                        if (!string.IsNullOrEmpty(text2) && !string.IsNullOrEmpty(text3))
                        {
                            // Next(1, Length + 1) picks a position counted from 1 in each letter
                            // string, and Substring then takes the letter at that position.
                            int num4 = random.Next(1, text2.Length + 1);
                            int num5 = random.Next(1, text3.Length + 1);
                            string text6 = text2.Substring(num4 - 1, 1);
                            string text7 = text3.Substring(num5 - 1, 1);
                            num4 = returnnum(text6);
                            num5 = returnnum(text7);
                            string str = dataRow["选项" + num4].ToString();
                            dataRow["选项" + num4] = dataRow["选项" + num5].ToString();
                            dataRow["选项" + num5] = str;
                            // Continuing the example, picking C and B swaps 选项3 with 选项2; the
                            // answer AC then drops C and gains B, which gives AB after sorting.
                            dataRow["答案"] = dataRow["答案"].ToString().Replace(text6, "");
                            dataRow["答案"] = dataRow["答案"].ToString() + text7;
                            // Sorting the characters and rebuilding the cell keeps the answer in
                            // letter order; for example, BA becomes AB.
                            char[] array = dataRow["答案"].ToString().ToArray();
                            Array.Sort(array);
                            dataRow["答案"] = null;
                            char[] array2 = array;
                            foreach (char c in array2)
                            {
                                dataRow["答案"] = dataRow["答案"].ToString() + c.ToString();
                            }

                            MyMc.getsqlcom(strUpdate, dataRow["答案"].ToString(), dataRow["选项1"].ToString(), dataRow["选项2"].ToString(), dataRow["选项3"].ToString(), dataRow["选项4"].ToString(), dataRow["选项5"].ToString(), dataRow["选项6"].ToString(), dataRow["id"].ToString());
                        }
                    }

                    // Progress is reported for every row, changed or not, up to table.Rows.Count.
                    int progress = i + 1;
                    this.Invoke(new Action(delegate
                    {
                        frmPro.shuzhi(progress);
                    }));
                }
            };

            // Unlike batch image binding, cleanup here runs in the callback for both success and
            // failure.
            handler.BeginInvoke(new AsyncCallback(delegate(IAsyncResult ar)
            {
                Exception ex = null;
                try
                {
                    handler.EndInvoke(ar);
                }
                catch (Exception ex2)
                {
                    ex = ex2;
                }

                MethodInvoker method = delegate
                {
                    try
                    {
                        frmPro.Close();
                    }
                    catch
                    {
                    }

                    frmPro.Dispose();
                    this.bt_change.Enabled = true;
                    // InitData re-pages from dt so the shuffled rows appear, since dtTemp holds
                    // copies made before the run.
                    InitData();
                    if (ex != null)
                    {
                        DialogUtil.Tip(ex);
                        LogHelper.AppendLog(ex);
                    }
                };
                if (base.InvokeRequired)
                {
                    base.Invoke(method);
                }
                else
                {
                    method();
                }
            }), null);
        }

        /// <summary>
        /// Exports every question of the current 科目, across all types and groups, numbered 1, 2, 3
        /// in id order, through DealAsposeExcel.
        /// </summary>
        private void qqButton1_Click(object sender, EventArgs e)
        {
            DataTable dataTable = new DataTable();
            dataTable = MyMc.getDataTable("select '' as 序号, * from 题库 where 科目='" + CommonClass.kemu + "' order by Id");
            for (int i = 0; i < dataTable.Rows.Count; i++)
            {
                dataTable.Rows[i]["序号"] = i + 1;
            }

            DealAsposeExcel.ExportExcel(dataTable);
        }

        /// <summary>
        /// Opens the current picture in a Frm_tishi dialog; nothing happens when no picture is
        /// shown. The picture box's Click event is wired to this handler too.
        /// </summary>
        private void btn_see_Click(object sender, EventArgs e)
        {
            if (pic_image.BackgroundImage == null)
            {
                return;
            }

            List<Image> list = new List<Image>();
            list.Add(pic_image.BackgroundImage);
            new Frm_tishi(ParentForm.Location, ParentForm.Size, list).ShowDialog();
        }

        private void btn_txt_Click(object sender, EventArgs e)
        {
            ImportTextFrm importTextFrm = new ImportTextFrm();
            importTextFrm.ShowDialog();
            tabControl2_SelectedIndexChanged(sender, e);
        }

        private void qqButton2_Click(object sender, EventArgs e)
        {
            DataTable dataTable = MyMc.getDataTable("select 题目,ID from 题库");
            List<SqlStrParameter> list = new List<SqlStrParameter>();
            for (int i = 0; i < dataTable.Rows.Count; i++)
            {
                list.Add(new SqlStrParameter("Update 题库 set 题目=? where id=?", DataClass.EncryptStr.EncryptStr.Decrypt(dataTable.Rows[i]["题目"].ToString()), dataTable.Rows[i]["id"].ToString()));
            }

            MyMc.getsqlcom(list);
        }

        /// <summary>
        /// Stores the splitter position so that TitleManage_Load can restore it the next time the
        /// control loads.
        /// </summary>
        private void splitContainer1_SplitterMoved(object sender, SplitterEventArgs e)
        {
            Class_Function.WriteIni("系统设置", "导航栏宽度", e.SplitX.ToString() ?? "");
        }

        private void TitleManage_Load(object sender, EventArgs e)
        {
            // The saved splitter position is applied at run time.
            if (!DesignMode)
            {
                // The default passed is 321, the same distance the designer sets.
                splitContainer1.SplitterDistance = Class_Function.ReadIniInt("系统设置", "导航栏宽度", "321");
            }
        }

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        #region 组件设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要修改
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TitleManage));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            this.panel7 = new System.Windows.Forms.Panel();
            this.btn_txt = new Paway.Windows.Forms.QQButton();
            this.qqButton1 = new Paway.Windows.Forms.QQButton();
            this.bt_change = new Paway.Windows.Forms.QQButton();
            this.bt_cancel = new Paway.Windows.Forms.QQButton();
            this.bt_keep = new Paway.Windows.Forms.QQButton();
            this.bt_updata = new Paway.Windows.Forms.QQButton();
            this.bt_add = new Paway.Windows.Forms.QQButton();
            this.bt_data = new Paway.Windows.Forms.QQButton();
            this.bt_word = new Paway.Windows.Forms.QQButton();
            this.bt_delete = new Paway.Windows.Forms.QQButton();
            this.bt_excel = new Paway.Windows.Forms.QQButton();
            this.panel9 = new System.Windows.Forms.Panel();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.panel11 = new System.Windows.Forms.Panel();
            this.gb_timu = new System.Windows.Forms.GroupBox();
            this.ti = new System.Windows.Forms.TextBox();
            this.panel4 = new System.Windows.Forms.Panel();
            this.pl_jiexi = new System.Windows.Forms.Panel();
            this.jiexi = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.pl_daan = new System.Windows.Forms.Panel();
            this.txt_daan = new System.Windows.Forms.TextBox();
            this.daan = new System.Windows.Forms.ComboBox();
            this.label9 = new System.Windows.Forms.Label();
            this.panel10 = new System.Windows.Forms.Panel();
            this.pl_1 = new System.Windows.Forms.Panel();
            this.xuanxiang1 = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.pl_2 = new System.Windows.Forms.Panel();
            this.xuanxiang2 = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.pl_3 = new System.Windows.Forms.Panel();
            this.xuanxiang3 = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.pl_4 = new System.Windows.Forms.Panel();
            this.xuanxiang4 = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.pl_5 = new System.Windows.Forms.Panel();
            this.xuanxiang5 = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.pl_6 = new System.Windows.Forms.Panel();
            this.xuanxiang6 = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.pic_image = new System.Windows.Forms.PictureBox();
            this.panel3 = new System.Windows.Forms.Panel();
            this.btn_batchimage = new Paway.Windows.Forms.QQButton();
            this.btn_see = new Paway.Windows.Forms.QQButton();
            this.btn_resetimage = new Paway.Windows.Forms.QQButton();
            this.btn_addimage = new Paway.Windows.Forms.QQButton();
            this.panel8 = new System.Windows.Forms.Panel();
            this.btn_confirm = new Paway.Windows.Forms.QQButton();
            this.txtCurrentPage = new System.Windows.Forms.TextBox();
            this.lblPageCount = new System.Windows.Forms.Label();
            this.btn_last = new Paway.Windows.Forms.QQButton();
            this.btn_first = new Paway.Windows.Forms.QQButton();
            this.btn_down = new Paway.Windows.Forms.QQButton();
            this.btn_up = new Paway.Windows.Forms.QQButton();
            this.xuhao = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.dataGridView2 = new System.Windows.Forms.DataGridView();
            this.是否选择 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.Col_xuhao = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_timu = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_daan = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_xuanxiang1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_xuanxiang2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_xuanxiang3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_xuanxiang4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_xuanxiang5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_jiexi = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.contextMenuStrip2 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tl_xiugai = new System.Windows.Forms.ToolStripMenuItem();
            this.tl_del = new System.Windows.Forms.ToolStripMenuItem();
            this.tabPage6 = new System.Windows.Forms.TabPage();
            this.dataGridView3 = new System.Windows.Forms.DataGridView();
            this.Col1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn8 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Col_xuanxiang6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn9 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabPage7 = new System.Windows.Forms.TabPage();
            this.dataGridView4 = new System.Windows.Forms.DataGridView();
            this.Col2 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn10 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn11 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn12 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn18 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.dataGridView5 = new System.Windows.Forms.DataGridView();
            this.Col3 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn24 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn25 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn26 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn27 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btn_all = new Paway.Windows.Forms.QQButton();
            this.btn_search = new Paway.Windows.Forms.QQButton();
            this.txt_search = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.dataGridViewCheckBoxColumn1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewCheckBoxColumn2 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn13 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn14 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn15 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn16 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn17 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn19 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewCheckBoxColumn3 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn20 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn21 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn22 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn23 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewCheckBoxColumn4 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.panel7.SuspendLayout();
            this.panel9.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.panel11.SuspendLayout();
            this.gb_timu.SuspendLayout();
            this.panel4.SuspendLayout();
            this.pl_jiexi.SuspendLayout();
            this.pl_daan.SuspendLayout();
            this.panel10.SuspendLayout();
            this.pl_1.SuspendLayout();
            this.pl_2.SuspendLayout();
            this.pl_3.SuspendLayout();
            this.pl_4.SuspendLayout();
            this.pl_5.SuspendLayout();
            this.pl_6.SuspendLayout();
            this.panel2.SuspendLayout();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pic_image)).BeginInit();
            this.panel3.SuspendLayout();
            this.panel8.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).BeginInit();
            this.contextMenuStrip2.SuspendLayout();
            this.tabPage6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView3)).BeginInit();
            this.tabPage7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView4)).BeginInit();
            this.tabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView5)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel7
            // 
            this.panel7.Controls.Add(this.btn_txt);
            this.panel7.Controls.Add(this.qqButton1);
            this.panel7.Controls.Add(this.bt_change);
            this.panel7.Controls.Add(this.bt_cancel);
            this.panel7.Controls.Add(this.bt_keep);
            this.panel7.Controls.Add(this.bt_updata);
            this.panel7.Controls.Add(this.bt_add);
            this.panel7.Controls.Add(this.bt_data);
            this.panel7.Controls.Add(this.bt_word);
            this.panel7.Controls.Add(this.bt_delete);
            this.panel7.Controls.Add(this.bt_excel);
            this.panel7.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel7.ForeColor = System.Drawing.Color.Black;
            this.panel7.Location = new System.Drawing.Point(0, 558);
            this.panel7.Name = "panel7";
            this.panel7.Size = new System.Drawing.Size(963, 49);
            this.panel7.TabIndex = 74;
            // 
            // btn_txt
            // 
            this.btn_txt.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_txt.BackColor = System.Drawing.Color.Transparent;
            this.btn_txt.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_txt.DownImage")));
            this.btn_txt.Image = null;
            this.btn_txt.IsShowBorder = true;
            this.btn_txt.Location = new System.Drawing.Point(716, 5);
            this.btn_txt.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_txt.MoveImage")));
            this.btn_txt.Name = "btn_txt";
            this.btn_txt.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_txt.NormalImage")));
            this.btn_txt.Size = new System.Drawing.Size(89, 40);
            this.btn_txt.TabIndex = 55;
            this.btn_txt.Text = "导入TXT文档";
            this.btn_txt.UseVisualStyleBackColor = true;
            this.btn_txt.Click += new System.EventHandler(this.btn_txt_Click);
            // 
            // qqButton1
            // 
            this.qqButton1.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.qqButton1.BackColor = System.Drawing.Color.Transparent;
            this.qqButton1.DownImage = ((System.Drawing.Image)(resources.GetObject("qqButton1.DownImage")));
            this.qqButton1.Image = null;
            this.qqButton1.IsShowBorder = true;
            this.qqButton1.Location = new System.Drawing.Point(895, 5);
            this.qqButton1.MoveImage = ((System.Drawing.Image)(resources.GetObject("qqButton1.MoveImage")));
            this.qqButton1.Name = "qqButton1";
            this.qqButton1.NormalImage = ((System.Drawing.Image)(resources.GetObject("qqButton1.NormalImage")));
            this.qqButton1.Size = new System.Drawing.Size(89, 40);
            this.qqButton1.TabIndex = 54;
            this.qqButton1.Text = "导出题目";
            this.qqButton1.UseVisualStyleBackColor = true;
            this.qqButton1.Click += new System.EventHandler(this.qqButton1_Click);
            // 
            // bt_change
            // 
            this.bt_change.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_change.BackColor = System.Drawing.Color.Transparent;
            this.bt_change.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_change.DownImage")));
            this.bt_change.Image = null;
            this.bt_change.IsShowBorder = true;
            this.bt_change.Location = new System.Drawing.Point(805, 5);
            this.bt_change.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_change.MoveImage")));
            this.bt_change.Name = "bt_change";
            this.bt_change.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_change.NormalImage")));
            this.bt_change.Size = new System.Drawing.Size(89, 40);
            this.bt_change.TabIndex = 53;
            this.bt_change.Text = "变换答案";
            this.bt_change.UseVisualStyleBackColor = true;
            this.bt_change.Click += new System.EventHandler(this.bt_change_Click);
            // 
            // bt_cancel
            // 
            this.bt_cancel.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_cancel.BackColor = System.Drawing.Color.Transparent;
            this.bt_cancel.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_cancel.DownImage")));
            this.bt_cancel.Enabled = false;
            this.bt_cancel.Image = null;
            this.bt_cancel.IsShowBorder = true;
            this.bt_cancel.Location = new System.Drawing.Point(272, 6);
            this.bt_cancel.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_cancel.MoveImage")));
            this.bt_cancel.Name = "bt_cancel";
            this.bt_cancel.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_cancel.NormalImage")));
            this.bt_cancel.Size = new System.Drawing.Size(89, 40);
            this.bt_cancel.TabIndex = 52;
            this.bt_cancel.Text = "取  消";
            this.bt_cancel.UseVisualStyleBackColor = true;
            this.bt_cancel.Click += new System.EventHandler(this.button1_Click);
            // 
            // bt_keep
            // 
            this.bt_keep.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_keep.BackColor = System.Drawing.Color.Transparent;
            this.bt_keep.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_keep.DownImage")));
            this.bt_keep.Enabled = false;
            this.bt_keep.Image = null;
            this.bt_keep.IsShowBorder = true;
            this.bt_keep.Location = new System.Drawing.Point(183, 6);
            this.bt_keep.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_keep.MoveImage")));
            this.bt_keep.Name = "bt_keep";
            this.bt_keep.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_keep.NormalImage")));
            this.bt_keep.Size = new System.Drawing.Size(89, 39);
            this.bt_keep.TabIndex = 51;
            this.bt_keep.Text = "保存数据";
            this.bt_keep.UseVisualStyleBackColor = true;
            this.bt_keep.Click += new System.EventHandler(this.bt_keep_Click);
            // 
            // bt_updata
            // 
            this.bt_updata.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_updata.BackColor = System.Drawing.Color.Transparent;
            this.bt_updata.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_updata.DownImage")));
            this.bt_updata.Image = null;
            this.bt_updata.IsShowBorder = true;
            this.bt_updata.Location = new System.Drawing.Point(5, 6);
            this.bt_updata.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_updata.MoveImage")));
            this.bt_updata.Name = "bt_updata";
            this.bt_updata.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_updata.NormalImage")));
            this.bt_updata.Size = new System.Drawing.Size(89, 39);
            this.bt_updata.TabIndex = 28;
            this.bt_updata.Tag = "1";
            this.bt_updata.Text = "修改数据";
            this.bt_updata.UseVisualStyleBackColor = true;
            this.bt_updata.Click += new System.EventHandler(this.btn_updata_Click);
            // 
            // bt_add
            // 
            this.bt_add.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_add.BackColor = System.Drawing.Color.Transparent;
            this.bt_add.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_add.DownImage")));
            this.bt_add.Image = null;
            this.bt_add.IsShowBorder = true;
            this.bt_add.Location = new System.Drawing.Point(94, 6);
            this.bt_add.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_add.MoveImage")));
            this.bt_add.Name = "bt_add";
            this.bt_add.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_add.NormalImage")));
            this.bt_add.Size = new System.Drawing.Size(89, 39);
            this.bt_add.TabIndex = 35;
            this.bt_add.Tag = "2";
            this.bt_add.Text = "添加数据";
            this.bt_add.UseVisualStyleBackColor = true;
            this.bt_add.Click += new System.EventHandler(this.bt_add_Click);
            // 
            // bt_data
            // 
            this.bt_data.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_data.BackColor = System.Drawing.Color.Transparent;
            this.bt_data.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_data.DownImage")));
            this.bt_data.Font = new System.Drawing.Font("宋体", 9F);
            this.bt_data.Image = null;
            this.bt_data.IsShowBorder = true;
            this.bt_data.Location = new System.Drawing.Point(450, 6);
            this.bt_data.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_data.MoveImage")));
            this.bt_data.Name = "bt_data";
            this.bt_data.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_data.NormalImage")));
            this.bt_data.Size = new System.Drawing.Size(89, 40);
            this.bt_data.TabIndex = 50;
            this.bt_data.Text = "清空当前数据";
            this.bt_data.UseVisualStyleBackColor = true;
            this.bt_data.Click += new System.EventHandler(this.bt_data_Click);
            // 
            // bt_word
            // 
            this.bt_word.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_word.BackColor = System.Drawing.Color.Transparent;
            this.bt_word.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_word.DownImage")));
            this.bt_word.Image = null;
            this.bt_word.IsShowBorder = true;
            this.bt_word.Location = new System.Drawing.Point(628, 6);
            this.bt_word.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_word.MoveImage")));
            this.bt_word.Name = "bt_word";
            this.bt_word.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_word.NormalImage")));
            this.bt_word.Size = new System.Drawing.Size(89, 40);
            this.bt_word.TabIndex = 43;
            this.bt_word.Text = "导入Word";
            this.bt_word.UseVisualStyleBackColor = true;
            this.bt_word.Click += new System.EventHandler(this.bt_word_Click);
            // 
            // bt_delete
            // 
            this.bt_delete.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_delete.BackColor = System.Drawing.Color.Transparent;
            this.bt_delete.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_delete.DownImage")));
            this.bt_delete.Image = null;
            this.bt_delete.IsShowBorder = true;
            this.bt_delete.Location = new System.Drawing.Point(361, 6);
            this.bt_delete.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_delete.MoveImage")));
            this.bt_delete.Name = "bt_delete";
            this.bt_delete.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_delete.NormalImage")));
            this.bt_delete.Size = new System.Drawing.Size(89, 40);
            this.bt_delete.TabIndex = 36;
            this.bt_delete.Text = "删除数据";
            this.bt_delete.UseVisualStyleBackColor = true;
            this.bt_delete.Click += new System.EventHandler(this.deletesql);
            // 
            // bt_excel
            // 
            this.bt_excel.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_excel.BackColor = System.Drawing.Color.Transparent;
            this.bt_excel.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_excel.DownImage")));
            this.bt_excel.Image = null;
            this.bt_excel.IsShowBorder = true;
            this.bt_excel.Location = new System.Drawing.Point(539, 6);
            this.bt_excel.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_excel.MoveImage")));
            this.bt_excel.Name = "bt_excel";
            this.bt_excel.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_excel.NormalImage")));
            this.bt_excel.Size = new System.Drawing.Size(89, 40);
            this.bt_excel.TabIndex = 42;
            this.bt_excel.Text = "导入EXCEL";
            this.bt_excel.UseVisualStyleBackColor = true;
            this.bt_excel.Click += new System.EventHandler(this.bt_excel_Click);
            // 
            // panel9
            // 
            this.panel9.Controls.Add(this.splitContainer1);
            this.panel9.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel9.ForeColor = System.Drawing.Color.Black;
            this.panel9.Location = new System.Drawing.Point(0, 353);
            this.panel9.Name = "panel9";
            this.panel9.Size = new System.Drawing.Size(963, 205);
            this.panel9.TabIndex = 75;
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.panel11);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.panel10);
            this.splitContainer1.Size = new System.Drawing.Size(963, 205);
            this.splitContainer1.SplitterDistance = 321;
            this.splitContainer1.SplitterWidth = 8;
            this.splitContainer1.TabIndex = 69;
            this.splitContainer1.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContainer1_SplitterMoved);
            // 
            // panel11
            // 
            this.panel11.Controls.Add(this.gb_timu);
            this.panel11.Controls.Add(this.panel4);
            this.panel11.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel11.Location = new System.Drawing.Point(0, 0);
            this.panel11.Name = "panel11";
            this.panel11.Size = new System.Drawing.Size(321, 205);
            this.panel11.TabIndex = 6;
            // 
            // gb_timu
            // 
            this.gb_timu.Controls.Add(this.ti);
            this.gb_timu.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gb_timu.Location = new System.Drawing.Point(0, 0);
            this.gb_timu.Name = "gb_timu";
            this.gb_timu.Size = new System.Drawing.Size(321, 139);
            this.gb_timu.TabIndex = 71;
            this.gb_timu.TabStop = false;
            this.gb_timu.Text = "题目";
            // 
            // ti
            // 
            this.ti.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ti.Location = new System.Drawing.Point(3, 17);
            this.ti.Multiline = true;
            this.ti.Name = "ti";
            this.ti.ReadOnly = true;
            this.ti.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.ti.Size = new System.Drawing.Size(315, 119);
            this.ti.TabIndex = 68;
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.pl_jiexi);
            this.panel4.Controls.Add(this.pl_daan);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel4.Location = new System.Drawing.Point(0, 139);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(321, 66);
            this.panel4.TabIndex = 72;
            // 
            // pl_jiexi
            // 
            this.pl_jiexi.Controls.Add(this.jiexi);
            this.pl_jiexi.Controls.Add(this.label10);
            this.pl_jiexi.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pl_jiexi.Location = new System.Drawing.Point(0, 26);
            this.pl_jiexi.Name = "pl_jiexi";
            this.pl_jiexi.Size = new System.Drawing.Size(321, 40);
            this.pl_jiexi.TabIndex = 73;
            // 
            // jiexi
            // 
            this.jiexi.Dock = System.Windows.Forms.DockStyle.Fill;
            this.jiexi.Location = new System.Drawing.Point(41, 0);
            this.jiexi.Multiline = true;
            this.jiexi.Name = "jiexi";
            this.jiexi.ReadOnly = true;
            this.jiexi.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.jiexi.Size = new System.Drawing.Size(280, 40);
            this.jiexi.TabIndex = 70;
            // 
            // label10
            // 
            this.label10.Dock = System.Windows.Forms.DockStyle.Left;
            this.label10.Location = new System.Drawing.Point(0, 0);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(41, 40);
            this.label10.TabIndex = 71;
            this.label10.Text = "解析：";
            this.label10.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // pl_daan
            // 
            this.pl_daan.Controls.Add(this.txt_daan);
            this.pl_daan.Controls.Add(this.daan);
            this.pl_daan.Controls.Add(this.label9);
            this.pl_daan.Dock = System.Windows.Forms.DockStyle.Top;
            this.pl_daan.Location = new System.Drawing.Point(0, 0);
            this.pl_daan.Name = "pl_daan";
            this.pl_daan.Size = new System.Drawing.Size(321, 26);
            this.pl_daan.TabIndex = 72;
            // 
            // txt_daan
            // 
            this.txt_daan.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txt_daan.Location = new System.Drawing.Point(41, 0);
            this.txt_daan.Multiline = true;
            this.txt_daan.Name = "txt_daan";
            this.txt_daan.Size = new System.Drawing.Size(280, 26);
            this.txt_daan.TabIndex = 72;
            this.txt_daan.Visible = false;
            // 
            // daan
            // 
            this.daan.Dock = System.Windows.Forms.DockStyle.Fill;
            this.daan.Enabled = false;
            this.daan.FormattingEnabled = true;
            this.daan.Location = new System.Drawing.Point(41, 0);
            this.daan.Name = "daan";
            this.daan.Size = new System.Drawing.Size(280, 20);
            this.daan.TabIndex = 71;
            // 
            // label9
            // 
            this.label9.Dock = System.Windows.Forms.DockStyle.Left;
            this.label9.Location = new System.Drawing.Point(0, 0);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(41, 26);
            this.label9.TabIndex = 70;
            this.label9.Text = "答案：";
            this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // panel10
            // 
            this.panel10.Controls.Add(this.pl_1);
            this.panel10.Controls.Add(this.pl_2);
            this.panel10.Controls.Add(this.pl_3);
            this.panel10.Controls.Add(this.pl_4);
            this.panel10.Controls.Add(this.pl_5);
            this.panel10.Controls.Add(this.pl_6);
            this.panel10.Controls.Add(this.panel2);
            this.panel10.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel10.Location = new System.Drawing.Point(0, 0);
            this.panel10.Name = "panel10";
            this.panel10.Size = new System.Drawing.Size(634, 205);
            this.panel10.TabIndex = 70;
            // 
            // pl_1
            // 
            this.pl_1.Controls.Add(this.xuanxiang1);
            this.pl_1.Controls.Add(this.label8);
            this.pl_1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pl_1.Location = new System.Drawing.Point(0, 13);
            this.pl_1.Name = "pl_1";
            this.pl_1.Size = new System.Drawing.Size(414, 32);
            this.pl_1.TabIndex = 11;
            // 
            // xuanxiang1
            // 
            this.xuanxiang1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xuanxiang1.Location = new System.Drawing.Point(53, 0);
            this.xuanxiang1.Multiline = true;
            this.xuanxiang1.Name = "xuanxiang1";
            this.xuanxiang1.ReadOnly = true;
            this.xuanxiang1.Size = new System.Drawing.Size(361, 32);
            this.xuanxiang1.TabIndex = 0;
            // 
            // label8
            // 
            this.label8.Dock = System.Windows.Forms.DockStyle.Left;
            this.label8.Location = new System.Drawing.Point(0, 0);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(53, 32);
            this.label8.TabIndex = 48;
            this.label8.Text = "选项1：";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // pl_2
            // 
            this.pl_2.Controls.Add(this.xuanxiang2);
            this.pl_2.Controls.Add(this.label6);
            this.pl_2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pl_2.Location = new System.Drawing.Point(0, 45);
            this.pl_2.Name = "pl_2";
            this.pl_2.Size = new System.Drawing.Size(414, 32);
            this.pl_2.TabIndex = 10;
            // 
            // xuanxiang2
            // 
            this.xuanxiang2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xuanxiang2.Location = new System.Drawing.Point(53, 0);
            this.xuanxiang2.Multiline = true;
            this.xuanxiang2.Name = "xuanxiang2";
            this.xuanxiang2.ReadOnly = true;
            this.xuanxiang2.Size = new System.Drawing.Size(361, 32);
            this.xuanxiang2.TabIndex = 0;
            // 
            // label6
            // 
            this.label6.Dock = System.Windows.Forms.DockStyle.Left;
            this.label6.Location = new System.Drawing.Point(0, 0);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(53, 32);
            this.label6.TabIndex = 48;
            this.label6.Text = "选项2：";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // pl_3
            // 
            this.pl_3.Controls.Add(this.xuanxiang3);
            this.pl_3.Controls.Add(this.label5);
            this.pl_3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pl_3.Location = new System.Drawing.Point(0, 77);
            this.pl_3.Name = "pl_3";
            this.pl_3.Size = new System.Drawing.Size(414, 32);
            this.pl_3.TabIndex = 9;
            // 
            // xuanxiang3
            // 
            this.xuanxiang3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xuanxiang3.Location = new System.Drawing.Point(53, 0);
            this.xuanxiang3.Multiline = true;
            this.xuanxiang3.Name = "xuanxiang3";
            this.xuanxiang3.ReadOnly = true;
            this.xuanxiang3.Size = new System.Drawing.Size(361, 32);
            this.xuanxiang3.TabIndex = 0;
            // 
            // label5
            // 
            this.label5.Dock = System.Windows.Forms.DockStyle.Left;
            this.label5.Location = new System.Drawing.Point(0, 0);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(53, 32);
            this.label5.TabIndex = 48;
            this.label5.Text = "选项3：";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // pl_4
            // 
            this.pl_4.Controls.Add(this.xuanxiang4);
            this.pl_4.Controls.Add(this.label4);
            this.pl_4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pl_4.Location = new System.Drawing.Point(0, 109);
            this.pl_4.Name = "pl_4";
            this.pl_4.Size = new System.Drawing.Size(414, 32);
            this.pl_4.TabIndex = 8;
            // 
            // xuanxiang4
            // 
            this.xuanxiang4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xuanxiang4.Location = new System.Drawing.Point(53, 0);
            this.xuanxiang4.Multiline = true;
            this.xuanxiang4.Name = "xuanxiang4";
            this.xuanxiang4.ReadOnly = true;
            this.xuanxiang4.Size = new System.Drawing.Size(361, 32);
            this.xuanxiang4.TabIndex = 0;
            // 
            // label4
            // 
            this.label4.Dock = System.Windows.Forms.DockStyle.Left;
            this.label4.Location = new System.Drawing.Point(0, 0);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(53, 32);
            this.label4.TabIndex = 48;
            this.label4.Text = "选项4：";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // pl_5
            // 
            this.pl_5.Controls.Add(this.xuanxiang5);
            this.pl_5.Controls.Add(this.label3);
            this.pl_5.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pl_5.Location = new System.Drawing.Point(0, 141);
            this.pl_5.Name = "pl_5";
            this.pl_5.Size = new System.Drawing.Size(414, 32);
            this.pl_5.TabIndex = 7;
            // 
            // xuanxiang5
            // 
            this.xuanxiang5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xuanxiang5.Location = new System.Drawing.Point(53, 0);
            this.xuanxiang5.Multiline = true;
            this.xuanxiang5.Name = "xuanxiang5";
            this.xuanxiang5.ReadOnly = true;
            this.xuanxiang5.Size = new System.Drawing.Size(361, 32);
            this.xuanxiang5.TabIndex = 0;
            // 
            // label3
            // 
            this.label3.Dock = System.Windows.Forms.DockStyle.Left;
            this.label3.Location = new System.Drawing.Point(0, 0);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 32);
            this.label3.TabIndex = 48;
            this.label3.Text = "选项5：";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // pl_6
            // 
            this.pl_6.Controls.Add(this.xuanxiang6);
            this.pl_6.Controls.Add(this.label2);
            this.pl_6.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pl_6.Location = new System.Drawing.Point(0, 173);
            this.pl_6.Name = "pl_6";
            this.pl_6.Size = new System.Drawing.Size(414, 32);
            this.pl_6.TabIndex = 6;
            // 
            // xuanxiang6
            // 
            this.xuanxiang6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xuanxiang6.Location = new System.Drawing.Point(53, 0);
            this.xuanxiang6.Multiline = true;
            this.xuanxiang6.Name = "xuanxiang6";
            this.xuanxiang6.ReadOnly = true;
            this.xuanxiang6.Size = new System.Drawing.Size(361, 32);
            this.xuanxiang6.TabIndex = 0;
            // 
            // label2
            // 
            this.label2.Dock = System.Windows.Forms.DockStyle.Left;
            this.label2.Location = new System.Drawing.Point(0, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(53, 32);
            this.label2.TabIndex = 48;
            this.label2.Text = "选项6：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.groupBox2);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel2.Location = new System.Drawing.Point(414, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(220, 205);
            this.panel2.TabIndex = 50;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.pic_image);
            this.groupBox2.Controls.Add(this.panel3);
            this.groupBox2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox2.Location = new System.Drawing.Point(0, 0);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(220, 205);
            this.groupBox2.TabIndex = 74;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "图片";
            // 
            // pic_image
            // 
            this.pic_image.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.pic_image.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pic_image.Location = new System.Drawing.Point(3, 17);
            this.pic_image.Name = "pic_image";
            this.pic_image.Size = new System.Drawing.Size(214, 156);
            this.pic_image.TabIndex = 0;
            this.pic_image.TabStop = false;
            this.pic_image.Click += new System.EventHandler(this.btn_see_Click);
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.btn_batchimage);
            this.panel3.Controls.Add(this.btn_see);
            this.panel3.Controls.Add(this.btn_resetimage);
            this.panel3.Controls.Add(this.btn_addimage);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(3, 146);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(214, 56);
            this.panel3.TabIndex = 1;
            // 
            // btn_batchimage
            // 
            this.btn_batchimage.BackColor = System.Drawing.Color.Transparent;
            this.btn_batchimage.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_addimage.DownImage")));
            this.btn_batchimage.Image = null;
            this.btn_batchimage.IsShowBorder = true;
            this.btn_batchimage.Location = new System.Drawing.Point(12, 29);
            this.btn_batchimage.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_addimage.MoveImage")));
            this.btn_batchimage.Name = "btn_batchimage";
            this.btn_batchimage.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_addimage.NormalImage")));
            this.btn_batchimage.Size = new System.Drawing.Size(191, 25);
            this.btn_batchimage.TabIndex = 57;
            this.btn_batchimage.Text = "批量加图";
            this.btn_batchimage.UseVisualStyleBackColor = true;
            this.btn_batchimage.Click += new System.EventHandler(this.btn_batchimage_Click);
            // 
            // btn_see
            // 
            this.btn_see.BackColor = System.Drawing.Color.Transparent;
            this.btn_see.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_see.DownImage")));
            this.btn_see.Image = null;
            this.btn_see.IsShowBorder = true;
            this.btn_see.Location = new System.Drawing.Point(143, 3);
            this.btn_see.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_see.MoveImage")));
            this.btn_see.Name = "btn_see";
            this.btn_see.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_see.NormalImage")));
            this.btn_see.Size = new System.Drawing.Size(60, 25);
            this.btn_see.TabIndex = 56;
            this.btn_see.Text = "查看大图";
            this.btn_see.UseVisualStyleBackColor = true;
            this.btn_see.Click += new System.EventHandler(this.btn_see_Click);
            // 
            // btn_resetimage
            // 
            this.btn_resetimage.BackColor = System.Drawing.Color.Transparent;
            this.btn_resetimage.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_resetimage.DownImage")));
            this.btn_resetimage.Image = null;
            this.btn_resetimage.IsShowBorder = true;
            this.btn_resetimage.Location = new System.Drawing.Point(77, 3);
            this.btn_resetimage.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_resetimage.MoveImage")));
            this.btn_resetimage.Name = "btn_resetimage";
            this.btn_resetimage.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_resetimage.NormalImage")));
            this.btn_resetimage.Size = new System.Drawing.Size(60, 25);
            this.btn_resetimage.TabIndex = 55;
            this.btn_resetimage.Text = "重置";
            this.btn_resetimage.UseVisualStyleBackColor = true;
            this.btn_resetimage.Click += new System.EventHandler(this.btn_resetimage_Click);
            // 
            // btn_addimage
            // 
            this.btn_addimage.BackColor = System.Drawing.Color.Transparent;
            this.btn_addimage.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_addimage.DownImage")));
            this.btn_addimage.Image = null;
            this.btn_addimage.IsShowBorder = true;
            this.btn_addimage.Location = new System.Drawing.Point(12, 3);
            this.btn_addimage.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_addimage.MoveImage")));
            this.btn_addimage.Name = "btn_addimage";
            this.btn_addimage.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_addimage.NormalImage")));
            this.btn_addimage.Size = new System.Drawing.Size(60, 25);
            this.btn_addimage.TabIndex = 54;
            this.btn_addimage.Text = "添加 ";
            this.btn_addimage.UseVisualStyleBackColor = true;
            this.btn_addimage.Click += new System.EventHandler(this.btn_addimage_Click);
            // 
            // panel8
            // 
            this.panel8.Controls.Add(this.btn_confirm);
            this.panel8.Controls.Add(this.txtCurrentPage);
            this.panel8.Controls.Add(this.lblPageCount);
            this.panel8.Controls.Add(this.btn_last);
            this.panel8.Controls.Add(this.btn_first);
            this.panel8.Controls.Add(this.btn_down);
            this.panel8.Controls.Add(this.btn_up);
            this.panel8.Controls.Add(this.xuhao);
            this.panel8.Controls.Add(this.label7);
            this.panel8.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel8.ForeColor = System.Drawing.Color.Black;
            this.panel8.Location = new System.Drawing.Point(0, 321);
            this.panel8.Name = "panel8";
            this.panel8.Size = new System.Drawing.Size(963, 32);
            this.panel8.TabIndex = 76;
            // 
            // btn_confirm
            // 
            this.btn_confirm.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_confirm.BackColor = System.Drawing.Color.Transparent;
            this.btn_confirm.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_confirm.DownImage")));
            this.btn_confirm.Image = null;
            this.btn_confirm.IsShowBorder = true;
            this.btn_confirm.Location = new System.Drawing.Point(743, 3);
            this.btn_confirm.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_confirm.MoveImage")));
            this.btn_confirm.Name = "btn_confirm";
            this.btn_confirm.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_confirm.NormalImage")));
            this.btn_confirm.Size = new System.Drawing.Size(89, 25);
            this.btn_confirm.TabIndex = 58;
            this.btn_confirm.Text = "跳  转";
            this.btn_confirm.UseVisualStyleBackColor = true;
            this.btn_confirm.Click += new System.EventHandler(this.btn_confirm_Click);
            // 
            // txtCurrentPage
            // 
            this.txtCurrentPage.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtCurrentPage.Location = new System.Drawing.Point(663, 5);
            this.txtCurrentPage.Name = "txtCurrentPage";
            this.txtCurrentPage.Size = new System.Drawing.Size(48, 21);
            this.txtCurrentPage.TabIndex = 57;
            // 
            // lblPageCount
            // 
            this.lblPageCount.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblPageCount.AutoSize = true;
            this.lblPageCount.Location = new System.Drawing.Point(714, 9);
            this.lblPageCount.Name = "lblPageCount";
            this.lblPageCount.Size = new System.Drawing.Size(23, 12);
            this.lblPageCount.TabIndex = 56;
            this.lblPageCount.Text = "/45";
            // 
            // btn_last
            // 
            this.btn_last.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_last.BackColor = System.Drawing.Color.Transparent;
            this.btn_last.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_last.DownImage")));
            this.btn_last.Image = null;
            this.btn_last.IsShowBorder = true;
            this.btn_last.Location = new System.Drawing.Point(568, 3);
            this.btn_last.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_last.MoveImage")));
            this.btn_last.Name = "btn_last";
            this.btn_last.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_last.NormalImage")));
            this.btn_last.Size = new System.Drawing.Size(89, 25);
            this.btn_last.TabIndex = 55;
            this.btn_last.Text = "末  页";
            this.btn_last.UseVisualStyleBackColor = true;
            this.btn_last.Click += new System.EventHandler(this.btn_last_Click);
            // 
            // btn_first
            // 
            this.btn_first.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_first.BackColor = System.Drawing.Color.Transparent;
            this.btn_first.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_first.DownImage")));
            this.btn_first.Image = null;
            this.btn_first.IsShowBorder = true;
            this.btn_first.Location = new System.Drawing.Point(286, 3);
            this.btn_first.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_first.MoveImage")));
            this.btn_first.Name = "btn_first";
            this.btn_first.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_first.NormalImage")));
            this.btn_first.Size = new System.Drawing.Size(89, 25);
            this.btn_first.TabIndex = 54;
            this.btn_first.Text = "首  页";
            this.btn_first.UseVisualStyleBackColor = true;
            this.btn_first.Click += new System.EventHandler(this.btn_first_Click);
            // 
            // btn_down
            // 
            this.btn_down.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_down.BackColor = System.Drawing.Color.Transparent;
            this.btn_down.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_down.DownImage")));
            this.btn_down.Image = null;
            this.btn_down.IsShowBorder = true;
            this.btn_down.Location = new System.Drawing.Point(474, 3);
            this.btn_down.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_down.MoveImage")));
            this.btn_down.Name = "btn_down";
            this.btn_down.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_down.NormalImage")));
            this.btn_down.Size = new System.Drawing.Size(89, 25);
            this.btn_down.TabIndex = 53;
            this.btn_down.Text = "下一页";
            this.btn_down.UseVisualStyleBackColor = true;
            this.btn_down.Click += new System.EventHandler(this.btn_down_Click);
            // 
            // btn_up
            // 
            this.btn_up.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_up.BackColor = System.Drawing.Color.Transparent;
            this.btn_up.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_up.DownImage")));
            this.btn_up.Image = null;
            this.btn_up.IsShowBorder = true;
            this.btn_up.Location = new System.Drawing.Point(380, 3);
            this.btn_up.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_up.MoveImage")));
            this.btn_up.Name = "btn_up";
            this.btn_up.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_up.NormalImage")));
            this.btn_up.Size = new System.Drawing.Size(89, 25);
            this.btn_up.TabIndex = 52;
            this.btn_up.Text = "上一页";
            this.btn_up.UseVisualStyleBackColor = true;
            this.btn_up.Click += new System.EventHandler(this.btn_up_Click);
            // 
            // xuhao
            // 
            this.xuhao.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.xuhao.Location = new System.Drawing.Point(188, 5);
            this.xuhao.Name = "xuhao";
            this.xuhao.ReadOnly = true;
            this.xuhao.Size = new System.Drawing.Size(93, 21);
            this.xuhao.TabIndex = 48;
            // 
            // label7
            // 
            this.label7.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(130, 9);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(53, 12);
            this.label7.TabIndex = 47;
            this.label7.Text = "序  号：";
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage5);
            this.tabControl1.Controls.Add(this.tabPage6);
            this.tabControl1.Controls.Add(this.tabPage7);
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.Location = new System.Drawing.Point(0, 31);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(963, 290);
            this.tabControl1.TabIndex = 0;
            this.tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl2_SelectedIndexChanged);
            this.tabControl1.Selecting += new System.Windows.Forms.TabControlCancelEventHandler(this.tabControl2_Selecting);
            // 
            // tabPage5
            // 
            this.tabPage5.Controls.Add(this.dataGridView2);
            this.tabPage5.Location = new System.Drawing.Point(4, 22);
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage5.Size = new System.Drawing.Size(955, 264);
            this.tabPage5.TabIndex = 0;
            this.tabPage5.Text = "单选题";
            this.tabPage5.UseVisualStyleBackColor = true;
            // 
            // dataGridView2
            // 
            this.dataGridView2.AllowUserToAddRows = false;
            this.dataGridView2.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            this.dataGridView2.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView2.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.是否选择,
            this.Col_xuhao,
            this.Col_timu,
            this.Col_daan,
            this.Col_xuanxiang1,
            this.Col_xuanxiang2,
            this.Col_xuanxiang3,
            this.Col_xuanxiang4,
            this.Col_xuanxiang5,
            this.Col_jiexi});
            this.dataGridView2.ContextMenuStrip = this.contextMenuStrip2;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridView2.DefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView2.Location = new System.Drawing.Point(3, 3);
            this.dataGridView2.Name = "dataGridView2";
            this.dataGridView2.RowHeadersVisible = false;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black;
            this.dataGridView2.RowsDefaultCellStyle = dataGridViewCellStyle3;
            this.dataGridView2.RowTemplate.Height = 23;
            this.dataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView2.Size = new System.Drawing.Size(949, 258);
            this.dataGridView2.TabIndex = 0;
            this.dataGridView2.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView2_CellEnter);
            this.dataGridView2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView4_KeyDown);
            // 
            // 是否选择
            // 
            this.是否选择.DataPropertyName = "是否选择";
            this.是否选择.FillWeight = 3F;
            this.是否选择.HeaderText = "";
            this.是否选择.Name = "是否选择";
            this.是否选择.ReadOnly = true;
            // 
            // Col_xuhao
            // 
            this.Col_xuhao.DataPropertyName = "序号";
            this.Col_xuhao.FillWeight = 6F;
            this.Col_xuhao.HeaderText = "序号";
            this.Col_xuhao.Name = "Col_xuhao";
            this.Col_xuhao.ReadOnly = true;
            this.Col_xuhao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_timu
            // 
            this.Col_timu.DataPropertyName = "题目";
            this.Col_timu.FillWeight = 38F;
            this.Col_timu.HeaderText = "题目";
            this.Col_timu.Name = "Col_timu";
            this.Col_timu.ReadOnly = true;
            this.Col_timu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_daan
            // 
            this.Col_daan.DataPropertyName = "答案";
            this.Col_daan.FillWeight = 4F;
            this.Col_daan.HeaderText = "答案";
            this.Col_daan.Name = "Col_daan";
            this.Col_daan.ReadOnly = true;
            this.Col_daan.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_xuanxiang1
            // 
            this.Col_xuanxiang1.DataPropertyName = "选项1";
            this.Col_xuanxiang1.FillWeight = 9F;
            this.Col_xuanxiang1.HeaderText = "选项1";
            this.Col_xuanxiang1.Name = "Col_xuanxiang1";
            this.Col_xuanxiang1.ReadOnly = true;
            this.Col_xuanxiang1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_xuanxiang2
            // 
            this.Col_xuanxiang2.DataPropertyName = "选项2";
            this.Col_xuanxiang2.FillWeight = 9F;
            this.Col_xuanxiang2.HeaderText = "选项2";
            this.Col_xuanxiang2.Name = "Col_xuanxiang2";
            this.Col_xuanxiang2.ReadOnly = true;
            this.Col_xuanxiang2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_xuanxiang3
            // 
            this.Col_xuanxiang3.DataPropertyName = "选项3";
            this.Col_xuanxiang3.FillWeight = 9F;
            this.Col_xuanxiang3.HeaderText = "选项3";
            this.Col_xuanxiang3.Name = "Col_xuanxiang3";
            this.Col_xuanxiang3.ReadOnly = true;
            this.Col_xuanxiang3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_xuanxiang4
            // 
            this.Col_xuanxiang4.DataPropertyName = "选项4";
            this.Col_xuanxiang4.FillWeight = 9F;
            this.Col_xuanxiang4.HeaderText = "选项4";
            this.Col_xuanxiang4.Name = "Col_xuanxiang4";
            this.Col_xuanxiang4.ReadOnly = true;
            this.Col_xuanxiang4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_xuanxiang5
            // 
            this.Col_xuanxiang5.DataPropertyName = "选项5";
            this.Col_xuanxiang5.FillWeight = 9F;
            this.Col_xuanxiang5.HeaderText = "选项5";
            this.Col_xuanxiang5.Name = "Col_xuanxiang5";
            this.Col_xuanxiang5.ReadOnly = true;
            this.Col_xuanxiang5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_jiexi
            // 
            this.Col_jiexi.DataPropertyName = "解析";
            this.Col_jiexi.FillWeight = 7F;
            this.Col_jiexi.HeaderText = "解析";
            this.Col_jiexi.Name = "Col_jiexi";
            this.Col_jiexi.ReadOnly = true;
            this.Col_jiexi.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // contextMenuStrip2
            // 
            this.contextMenuStrip2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tl_xiugai,
            this.tl_del});
            this.contextMenuStrip2.Name = "contextMenuStrip2";
            this.contextMenuStrip2.Size = new System.Drawing.Size(101, 48);
            // 
            // tl_xiugai
            // 
            this.tl_xiugai.Name = "tl_xiugai";
            this.tl_xiugai.Size = new System.Drawing.Size(100, 22);
            this.tl_xiugai.Text = "修改";
            this.tl_xiugai.Click += new System.EventHandler(this.tl_xiugai_Click);
            // 
            // tl_del
            // 
            this.tl_del.Name = "tl_del";
            this.tl_del.Size = new System.Drawing.Size(100, 22);
            this.tl_del.Text = "删除";
            this.tl_del.Click += new System.EventHandler(this.tl_del_Click);
            // 
            // tabPage6
            // 
            this.tabPage6.Controls.Add(this.dataGridView3);
            this.tabPage6.Location = new System.Drawing.Point(4, 22);
            this.tabPage6.Name = "tabPage6";
            this.tabPage6.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage6.Size = new System.Drawing.Size(955, 264);
            this.tabPage6.TabIndex = 1;
            this.tabPage6.Text = "多选题";
            this.tabPage6.UseVisualStyleBackColor = true;
            // 
            // dataGridView3
            // 
            this.dataGridView3.AllowUserToAddRows = false;
            this.dataGridView3.AllowUserToDeleteRows = false;
            dataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            this.dataGridView3.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle4;
            this.dataGridView3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView3.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView3.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Col1,
            this.dataGridViewTextBoxColumn1,
            this.dataGridViewTextBoxColumn2,
            this.dataGridViewTextBoxColumn3,
            this.dataGridViewTextBoxColumn4,
            this.dataGridViewTextBoxColumn5,
            this.dataGridViewTextBoxColumn6,
            this.dataGridViewTextBoxColumn7,
            this.dataGridViewTextBoxColumn8,
            this.Col_xuanxiang6,
            this.dataGridViewTextBoxColumn9});
            this.dataGridView3.ContextMenuStrip = this.contextMenuStrip2;
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle5.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridView3.DefaultCellStyle = dataGridViewCellStyle5;
            this.dataGridView3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView3.Location = new System.Drawing.Point(3, 3);
            this.dataGridView3.Name = "dataGridView3";
            this.dataGridView3.RowHeadersVisible = false;
            dataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle6.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black;
            this.dataGridView3.RowsDefaultCellStyle = dataGridViewCellStyle6;
            this.dataGridView3.RowTemplate.Height = 23;
            this.dataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView3.Size = new System.Drawing.Size(949, 258);
            this.dataGridView3.TabIndex = 1;
            this.dataGridView3.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView2_CellEnter);
            this.dataGridView3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView4_KeyDown);
            // 
            // Col1
            // 
            this.Col1.DataPropertyName = "是否选择";
            this.Col1.FillWeight = 3F;
            this.Col1.HeaderText = "";
            this.Col1.Name = "Col1";
            this.Col1.ReadOnly = true;
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.DataPropertyName = "序号";
            this.dataGridViewTextBoxColumn1.FillWeight = 6F;
            this.dataGridViewTextBoxColumn1.HeaderText = "序号";
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            this.dataGridViewTextBoxColumn1.ReadOnly = true;
            this.dataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn2
            // 
            this.dataGridViewTextBoxColumn2.DataPropertyName = "题目";
            this.dataGridViewTextBoxColumn2.FillWeight = 29F;
            this.dataGridViewTextBoxColumn2.HeaderText = "题目";
            this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
            this.dataGridViewTextBoxColumn2.ReadOnly = true;
            this.dataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn3
            // 
            this.dataGridViewTextBoxColumn3.DataPropertyName = "答案";
            this.dataGridViewTextBoxColumn3.FillWeight = 4F;
            this.dataGridViewTextBoxColumn3.HeaderText = "答案";
            this.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3";
            this.dataGridViewTextBoxColumn3.ReadOnly = true;
            this.dataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn4
            // 
            this.dataGridViewTextBoxColumn4.DataPropertyName = "选项1";
            this.dataGridViewTextBoxColumn4.FillWeight = 9F;
            this.dataGridViewTextBoxColumn4.HeaderText = "选项1";
            this.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4";
            this.dataGridViewTextBoxColumn4.ReadOnly = true;
            this.dataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn5
            // 
            this.dataGridViewTextBoxColumn5.DataPropertyName = "选项2";
            this.dataGridViewTextBoxColumn5.FillWeight = 9F;
            this.dataGridViewTextBoxColumn5.HeaderText = "选项2";
            this.dataGridViewTextBoxColumn5.Name = "dataGridViewTextBoxColumn5";
            this.dataGridViewTextBoxColumn5.ReadOnly = true;
            this.dataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn6
            // 
            this.dataGridViewTextBoxColumn6.DataPropertyName = "选项3";
            this.dataGridViewTextBoxColumn6.FillWeight = 9F;
            this.dataGridViewTextBoxColumn6.HeaderText = "选项3";
            this.dataGridViewTextBoxColumn6.Name = "dataGridViewTextBoxColumn6";
            this.dataGridViewTextBoxColumn6.ReadOnly = true;
            this.dataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn7
            // 
            this.dataGridViewTextBoxColumn7.DataPropertyName = "选项4";
            this.dataGridViewTextBoxColumn7.FillWeight = 9F;
            this.dataGridViewTextBoxColumn7.HeaderText = "选项4";
            this.dataGridViewTextBoxColumn7.Name = "dataGridViewTextBoxColumn7";
            this.dataGridViewTextBoxColumn7.ReadOnly = true;
            this.dataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn8
            // 
            this.dataGridViewTextBoxColumn8.DataPropertyName = "选项5";
            this.dataGridViewTextBoxColumn8.FillWeight = 9F;
            this.dataGridViewTextBoxColumn8.HeaderText = "选项5";
            this.dataGridViewTextBoxColumn8.Name = "dataGridViewTextBoxColumn8";
            this.dataGridViewTextBoxColumn8.ReadOnly = true;
            this.dataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // Col_xuanxiang6
            // 
            this.Col_xuanxiang6.DataPropertyName = "选项6";
            this.Col_xuanxiang6.FillWeight = 9F;
            this.Col_xuanxiang6.HeaderText = "选项6";
            this.Col_xuanxiang6.Name = "Col_xuanxiang6";
            this.Col_xuanxiang6.ReadOnly = true;
            this.Col_xuanxiang6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn9
            // 
            this.dataGridViewTextBoxColumn9.DataPropertyName = "解析";
            this.dataGridViewTextBoxColumn9.FillWeight = 7F;
            this.dataGridViewTextBoxColumn9.HeaderText = "解析";
            this.dataGridViewTextBoxColumn9.Name = "dataGridViewTextBoxColumn9";
            this.dataGridViewTextBoxColumn9.ReadOnly = true;
            this.dataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // tabPage7
            // 
            this.tabPage7.Controls.Add(this.dataGridView4);
            this.tabPage7.Location = new System.Drawing.Point(4, 22);
            this.tabPage7.Name = "tabPage7";
            this.tabPage7.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage7.Size = new System.Drawing.Size(955, 264);
            this.tabPage7.TabIndex = 2;
            this.tabPage7.Text = "判断题";
            this.tabPage7.UseVisualStyleBackColor = true;
            // 
            // dataGridView4
            // 
            this.dataGridView4.AllowUserToAddRows = false;
            this.dataGridView4.AllowUserToDeleteRows = false;
            dataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            this.dataGridView4.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle7;
            this.dataGridView4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView4.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView4.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Col2,
            this.dataGridViewTextBoxColumn10,
            this.dataGridViewTextBoxColumn11,
            this.dataGridViewTextBoxColumn12,
            this.dataGridViewTextBoxColumn18});
            this.dataGridView4.ContextMenuStrip = this.contextMenuStrip2;
            dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle8.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridView4.DefaultCellStyle = dataGridViewCellStyle8;
            this.dataGridView4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView4.Location = new System.Drawing.Point(3, 3);
            this.dataGridView4.Name = "dataGridView4";
            this.dataGridView4.RowHeadersVisible = false;
            dataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle9.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black;
            this.dataGridView4.RowsDefaultCellStyle = dataGridViewCellStyle9;
            this.dataGridView4.RowTemplate.Height = 23;
            this.dataGridView4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView4.Size = new System.Drawing.Size(949, 258);
            this.dataGridView4.TabIndex = 1;
            this.dataGridView4.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView2_CellEnter);
            this.dataGridView4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView4_KeyDown);
            // 
            // Col2
            // 
            this.Col2.DataPropertyName = "是否选择";
            this.Col2.FillWeight = 3F;
            this.Col2.HeaderText = "";
            this.Col2.Name = "Col2";
            this.Col2.ReadOnly = true;
            // 
            // dataGridViewTextBoxColumn10
            // 
            this.dataGridViewTextBoxColumn10.DataPropertyName = "序号";
            this.dataGridViewTextBoxColumn10.FillWeight = 6F;
            this.dataGridViewTextBoxColumn10.HeaderText = "序号";
            this.dataGridViewTextBoxColumn10.Name = "dataGridViewTextBoxColumn10";
            this.dataGridViewTextBoxColumn10.ReadOnly = true;
            this.dataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn11
            // 
            this.dataGridViewTextBoxColumn11.DataPropertyName = "题目";
            this.dataGridViewTextBoxColumn11.FillWeight = 55F;
            this.dataGridViewTextBoxColumn11.HeaderText = "题目";
            this.dataGridViewTextBoxColumn11.Name = "dataGridViewTextBoxColumn11";
            this.dataGridViewTextBoxColumn11.ReadOnly = true;
            this.dataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn12
            // 
            this.dataGridViewTextBoxColumn12.DataPropertyName = "答案";
            this.dataGridViewTextBoxColumn12.FillWeight = 9F;
            this.dataGridViewTextBoxColumn12.HeaderText = "答案";
            this.dataGridViewTextBoxColumn12.Name = "dataGridViewTextBoxColumn12";
            this.dataGridViewTextBoxColumn12.ReadOnly = true;
            this.dataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn18
            // 
            this.dataGridViewTextBoxColumn18.DataPropertyName = "解析";
            this.dataGridViewTextBoxColumn18.FillWeight = 30F;
            this.dataGridViewTextBoxColumn18.HeaderText = "解析";
            this.dataGridViewTextBoxColumn18.Name = "dataGridViewTextBoxColumn18";
            this.dataGridViewTextBoxColumn18.ReadOnly = true;
            this.dataGridViewTextBoxColumn18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.dataGridView5);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Size = new System.Drawing.Size(955, 264);
            this.tabPage1.TabIndex = 3;
            this.tabPage1.Text = "填空题";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // dataGridView5
            // 
            this.dataGridView5.AllowUserToAddRows = false;
            this.dataGridView5.AllowUserToDeleteRows = false;
            dataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            this.dataGridView5.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle10;
            this.dataGridView5.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView5.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridView5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView5.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Col3,
            this.dataGridViewTextBoxColumn24,
            this.dataGridViewTextBoxColumn25,
            this.dataGridViewTextBoxColumn26,
            this.dataGridViewTextBoxColumn27});
            this.dataGridView5.ContextMenuStrip = this.contextMenuStrip2;
            dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle11.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridView5.DefaultCellStyle = dataGridViewCellStyle11;
            this.dataGridView5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView5.Location = new System.Drawing.Point(0, 0);
            this.dataGridView5.Name = "dataGridView5";
            this.dataGridView5.RowHeadersVisible = false;
            dataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle12.Font = new System.Drawing.Font("宋体", 9F);
            dataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption;
            dataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black;
            this.dataGridView5.RowsDefaultCellStyle = dataGridViewCellStyle12;
            this.dataGridView5.RowTemplate.Height = 23;
            this.dataGridView5.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView5.Size = new System.Drawing.Size(955, 264);
            this.dataGridView5.TabIndex = 2;
            this.dataGridView5.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView2_CellEnter);
            this.dataGridView5.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView4_KeyDown);
            // 
            // Col3
            // 
            this.Col3.DataPropertyName = "是否选择";
            this.Col3.FillWeight = 3F;
            this.Col3.HeaderText = "";
            this.Col3.Name = "Col3";
            this.Col3.ReadOnly = true;
            // 
            // dataGridViewTextBoxColumn24
            // 
            this.dataGridViewTextBoxColumn24.DataPropertyName = "序号";
            this.dataGridViewTextBoxColumn24.FillWeight = 6F;
            this.dataGridViewTextBoxColumn24.HeaderText = "序号";
            this.dataGridViewTextBoxColumn24.Name = "dataGridViewTextBoxColumn24";
            this.dataGridViewTextBoxColumn24.ReadOnly = true;
            this.dataGridViewTextBoxColumn24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn25
            // 
            this.dataGridViewTextBoxColumn25.DataPropertyName = "题目";
            this.dataGridViewTextBoxColumn25.FillWeight = 55F;
            this.dataGridViewTextBoxColumn25.HeaderText = "题目";
            this.dataGridViewTextBoxColumn25.Name = "dataGridViewTextBoxColumn25";
            this.dataGridViewTextBoxColumn25.ReadOnly = true;
            this.dataGridViewTextBoxColumn25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn26
            // 
            this.dataGridViewTextBoxColumn26.DataPropertyName = "答案";
            this.dataGridViewTextBoxColumn26.FillWeight = 9F;
            this.dataGridViewTextBoxColumn26.HeaderText = "答案";
            this.dataGridViewTextBoxColumn26.Name = "dataGridViewTextBoxColumn26";
            this.dataGridViewTextBoxColumn26.ReadOnly = true;
            this.dataGridViewTextBoxColumn26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn27
            // 
            this.dataGridViewTextBoxColumn27.DataPropertyName = "解析";
            this.dataGridViewTextBoxColumn27.FillWeight = 30F;
            this.dataGridViewTextBoxColumn27.HeaderText = "解析";
            this.dataGridViewTextBoxColumn27.Name = "dataGridViewTextBoxColumn27";
            this.dataGridViewTextBoxColumn27.ReadOnly = true;
            this.dataGridViewTextBoxColumn27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Highlight;
            this.panel1.Controls.Add(this.btn_all);
            this.panel1.Controls.Add(this.btn_search);
            this.panel1.Controls.Add(this.txt_search);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.ForeColor = System.Drawing.Color.Black;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Margin = new System.Windows.Forms.Padding(0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(963, 31);
            this.panel1.TabIndex = 77;
            // 
            // btn_all
            // 
            this.btn_all.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_all.BackColor = System.Drawing.Color.Transparent;
            this.btn_all.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_all.DownImage")));
            this.btn_all.Image = null;
            this.btn_all.IsShowBorder = true;
            this.btn_all.Location = new System.Drawing.Point(689, 3);
            this.btn_all.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_all.MoveImage")));
            this.btn_all.Name = "btn_all";
            this.btn_all.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_all.NormalImage")));
            this.btn_all.Size = new System.Drawing.Size(106, 25);
            this.btn_all.TabIndex = 72;
            this.btn_all.Text = "显示全部";
            this.btn_all.UseVisualStyleBackColor = true;
            this.btn_all.Click += new System.EventHandler(this.btn_all_Click);
            // 
            // btn_search
            // 
            this.btn_search.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn_search.BackColor = System.Drawing.Color.Transparent;
            this.btn_search.DownImage = ((System.Drawing.Image)(resources.GetObject("btn_search.DownImage")));
            this.btn_search.Image = null;
            this.btn_search.IsShowBorder = true;
            this.btn_search.Location = new System.Drawing.Point(594, 3);
            this.btn_search.MoveImage = ((System.Drawing.Image)(resources.GetObject("btn_search.MoveImage")));
            this.btn_search.Name = "btn_search";
            this.btn_search.NormalImage = ((System.Drawing.Image)(resources.GetObject("btn_search.NormalImage")));
            this.btn_search.Size = new System.Drawing.Size(89, 25);
            this.btn_search.TabIndex = 71;
            this.btn_search.Text = "搜  索";
            this.btn_search.UseVisualStyleBackColor = true;
            this.btn_search.Click += new System.EventHandler(this.btn_search_Click);
            // 
            // txt_search
            // 
            this.txt_search.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txt_search.Location = new System.Drawing.Point(243, 5);
            this.txt_search.Name = "txt_search";
            this.txt_search.Size = new System.Drawing.Size(345, 21);
            this.txt_search.TabIndex = 70;
            this.txt_search.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txt_search_KeyDown);
            // 
            // label1
            // 
            this.label1.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(184, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 12);
            this.label1.TabIndex = 48;
            this.label1.Text = "内  容：";
            // 
            // dataGridViewCheckBoxColumn1
            // 
            this.dataGridViewCheckBoxColumn1.DataPropertyName = "是否选择";
            this.dataGridViewCheckBoxColumn1.FillWeight = 3F;
            this.dataGridViewCheckBoxColumn1.HeaderText = "";
            this.dataGridViewCheckBoxColumn1.Name = "dataGridViewCheckBoxColumn1";
            this.dataGridViewCheckBoxColumn1.ReadOnly = true;
            this.dataGridViewCheckBoxColumn1.Width = 28;
            // 
            // dataGridViewCheckBoxColumn2
            // 
            this.dataGridViewCheckBoxColumn2.DataPropertyName = "是否选择";
            this.dataGridViewCheckBoxColumn2.FillWeight = 3F;
            this.dataGridViewCheckBoxColumn2.HeaderText = "";
            this.dataGridViewCheckBoxColumn2.Name = "dataGridViewCheckBoxColumn2";
            this.dataGridViewCheckBoxColumn2.ReadOnly = true;
            this.dataGridViewCheckBoxColumn2.Width = 28;
            // 
            // dataGridViewTextBoxColumn13
            // 
            this.dataGridViewTextBoxColumn13.DataPropertyName = "选项1";
            this.dataGridViewTextBoxColumn13.FillWeight = 9F;
            this.dataGridViewTextBoxColumn13.HeaderText = "选项1";
            this.dataGridViewTextBoxColumn13.Name = "dataGridViewTextBoxColumn13";
            this.dataGridViewTextBoxColumn13.ReadOnly = true;
            this.dataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn13.Width = 85;
            // 
            // dataGridViewTextBoxColumn14
            // 
            this.dataGridViewTextBoxColumn14.DataPropertyName = "选项2";
            this.dataGridViewTextBoxColumn14.FillWeight = 9F;
            this.dataGridViewTextBoxColumn14.HeaderText = "选项2";
            this.dataGridViewTextBoxColumn14.Name = "dataGridViewTextBoxColumn14";
            this.dataGridViewTextBoxColumn14.ReadOnly = true;
            this.dataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn14.Width = 85;
            // 
            // dataGridViewTextBoxColumn15
            // 
            this.dataGridViewTextBoxColumn15.DataPropertyName = "选项3";
            this.dataGridViewTextBoxColumn15.FillWeight = 9F;
            this.dataGridViewTextBoxColumn15.HeaderText = "选项3";
            this.dataGridViewTextBoxColumn15.Name = "dataGridViewTextBoxColumn15";
            this.dataGridViewTextBoxColumn15.ReadOnly = true;
            this.dataGridViewTextBoxColumn15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn15.Width = 85;
            // 
            // dataGridViewTextBoxColumn16
            // 
            this.dataGridViewTextBoxColumn16.DataPropertyName = "选项4";
            this.dataGridViewTextBoxColumn16.FillWeight = 9F;
            this.dataGridViewTextBoxColumn16.HeaderText = "选项4";
            this.dataGridViewTextBoxColumn16.Name = "dataGridViewTextBoxColumn16";
            this.dataGridViewTextBoxColumn16.ReadOnly = true;
            this.dataGridViewTextBoxColumn16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn16.Width = 86;
            // 
            // dataGridViewTextBoxColumn17
            // 
            this.dataGridViewTextBoxColumn17.DataPropertyName = "选项5";
            this.dataGridViewTextBoxColumn17.FillWeight = 9F;
            this.dataGridViewTextBoxColumn17.HeaderText = "选项5";
            this.dataGridViewTextBoxColumn17.Name = "dataGridViewTextBoxColumn17";
            this.dataGridViewTextBoxColumn17.ReadOnly = true;
            this.dataGridViewTextBoxColumn17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn17.Width = 85;
            // 
            // dataGridViewTextBoxColumn19
            // 
            this.dataGridViewTextBoxColumn19.DataPropertyName = "解析";
            this.dataGridViewTextBoxColumn19.FillWeight = 7F;
            this.dataGridViewTextBoxColumn19.HeaderText = "解析";
            this.dataGridViewTextBoxColumn19.Name = "dataGridViewTextBoxColumn19";
            this.dataGridViewTextBoxColumn19.ReadOnly = true;
            this.dataGridViewTextBoxColumn19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn19.Width = 66;
            // 
            // dataGridViewCheckBoxColumn3
            // 
            this.dataGridViewCheckBoxColumn3.DataPropertyName = "是否选择";
            this.dataGridViewCheckBoxColumn3.FillWeight = 3F;
            this.dataGridViewCheckBoxColumn3.HeaderText = "";
            this.dataGridViewCheckBoxColumn3.Name = "dataGridViewCheckBoxColumn3";
            this.dataGridViewCheckBoxColumn3.ReadOnly = true;
            this.dataGridViewCheckBoxColumn3.Width = 473;
            // 
            // dataGridViewTextBoxColumn20
            // 
            this.dataGridViewTextBoxColumn20.DataPropertyName = "序号";
            this.dataGridViewTextBoxColumn20.FillWeight = 6F;
            this.dataGridViewTextBoxColumn20.HeaderText = "序号";
            this.dataGridViewTextBoxColumn20.Name = "dataGridViewTextBoxColumn20";
            this.dataGridViewTextBoxColumn20.ReadOnly = true;
            this.dataGridViewTextBoxColumn20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn20.Width = 57;
            // 
            // dataGridViewTextBoxColumn21
            // 
            this.dataGridViewTextBoxColumn21.DataPropertyName = "题目";
            this.dataGridViewTextBoxColumn21.FillWeight = 55F;
            this.dataGridViewTextBoxColumn21.HeaderText = "题目";
            this.dataGridViewTextBoxColumn21.Name = "dataGridViewTextBoxColumn21";
            this.dataGridViewTextBoxColumn21.ReadOnly = true;
            this.dataGridViewTextBoxColumn21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn21.Width = 520;
            // 
            // dataGridViewTextBoxColumn22
            // 
            this.dataGridViewTextBoxColumn22.DataPropertyName = "答案";
            this.dataGridViewTextBoxColumn22.FillWeight = 9F;
            this.dataGridViewTextBoxColumn22.HeaderText = "答案";
            this.dataGridViewTextBoxColumn22.Name = "dataGridViewTextBoxColumn22";
            this.dataGridViewTextBoxColumn22.ReadOnly = true;
            this.dataGridViewTextBoxColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn22.Width = 85;
            // 
            // dataGridViewTextBoxColumn23
            // 
            this.dataGridViewTextBoxColumn23.DataPropertyName = "解析";
            this.dataGridViewTextBoxColumn23.FillWeight = 30F;
            this.dataGridViewTextBoxColumn23.HeaderText = "解析";
            this.dataGridViewTextBoxColumn23.Name = "dataGridViewTextBoxColumn23";
            this.dataGridViewTextBoxColumn23.ReadOnly = true;
            this.dataGridViewTextBoxColumn23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn23.Width = 284;
            // 
            // dataGridViewCheckBoxColumn4
            // 
            this.dataGridViewCheckBoxColumn4.DataPropertyName = "是否选择";
            this.dataGridViewCheckBoxColumn4.FillWeight = 3F;
            this.dataGridViewCheckBoxColumn4.HeaderText = "";
            this.dataGridViewCheckBoxColumn4.Name = "dataGridViewCheckBoxColumn4";
            this.dataGridViewCheckBoxColumn4.ReadOnly = true;
            this.dataGridViewCheckBoxColumn4.Width = 28;
            // 
            // TitleManage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.panel8);
            this.Controls.Add(this.panel9);
            this.Controls.Add(this.panel7);
            this.Controls.Add(this.panel1);
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "TitleManage";
            this.Size = new System.Drawing.Size(963, 607);
            this.Load += new System.EventHandler(this.TitleManage_Load);
            this.panel7.ResumeLayout(false);
            this.panel9.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.panel11.ResumeLayout(false);
            this.gb_timu.ResumeLayout(false);
            this.gb_timu.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.pl_jiexi.ResumeLayout(false);
            this.pl_jiexi.PerformLayout();
            this.pl_daan.ResumeLayout(false);
            this.pl_daan.PerformLayout();
            this.panel10.ResumeLayout(false);
            this.pl_1.ResumeLayout(false);
            this.pl_1.PerformLayout();
            this.pl_2.ResumeLayout(false);
            this.pl_2.PerformLayout();
            this.pl_3.ResumeLayout(false);
            this.pl_3.PerformLayout();
            this.pl_4.ResumeLayout(false);
            this.pl_4.PerformLayout();
            this.pl_5.ResumeLayout(false);
            this.pl_5.PerformLayout();
            this.pl_6.ResumeLayout(false);
            this.pl_6.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pic_image)).EndInit();
            this.panel3.ResumeLayout(false);
            this.panel8.ResumeLayout(false);
            this.panel8.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.tabPage5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).EndInit();
            this.contextMenuStrip2.ResumeLayout(false);
            this.tabPage6.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView3)).EndInit();
            this.tabPage7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView4)).EndInit();
            this.tabPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView5)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
