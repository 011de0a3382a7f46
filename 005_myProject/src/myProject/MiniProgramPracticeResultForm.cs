using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace MyProject
{
    /// <summary>
    /// Shows what the practice service did with an upload: the bank, the counts, the errors, the
    /// mini-program path to open it and the mini-code image.
    /// </summary>
    internal class MiniProgramPracticeResultForm : Form
    {
        public MiniProgramPracticeResultForm(MiniProgramImportResult result)
        {
            Text = "上传结果";
            StartPosition = FormStartPosition.CenterParent;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(600, 330);
            Font = new Font("微软雅黑", 9F);

            var lblBank = new Label
            {
                Text = (result.ReplacedExisting ? "已替换云端题库：" : "已新建云端题库：") + result.CategoryName + "（ID：" + result.CategoryId + "）",
                Location = new Point(15, 15),
                Size = new Size(350, 24)
            };
            var lblCounts = new Label
            {
                Text = "题目 " + result.QuestionCount + "　新增 " + result.CreatedCount + "　更新 " + result.UpdatedCount
                    + "　跳过 " + result.SkippedCount + "　删除 " + result.DeletedCount + "　错误 " + result.ErrorCount,
                Location = new Point(15, 45),
                Size = new Size(350, 24)
            };
            var lblErrors = new Label { Text = "错误：", Location = new Point(15, 75), Size = new Size(350, 20) };
            var txtErrors = new TextBox
            {
                Text = string.IsNullOrWhiteSpace(result.Errors) ? "无" : result.Errors,
                Multiline = true,
                ReadOnly = true,
                ScrollBars = ScrollBars.Vertical,
                Location = new Point(15, 97),
                Size = new Size(350, 120)
            };
            var lblPath = new Label { Text = "小程序路径：", Location = new Point(15, 227), Size = new Size(350, 20) };
            var txtPath = new TextBox
            {
                Text = result.MiniProgramPath,
                ReadOnly = true,
                Location = new Point(15, 249),
                Size = new Size(350, 25)
            };
            var picCode = new PictureBox
            {
                Location = new Point(380, 15),
                Size = new Size(205, 205),
                SizeMode = PictureBoxSizeMode.Zoom,
                BorderStyle = BorderStyle.FixedSingle,
                Image = LoadMiniCode(result)
            };
            var lblCode = new Label
            {
                Text = picCode.Image == null ? result.MiniCodeUrl : "微信扫码打开题库",
                Location = new Point(380, 227),
                Size = new Size(205, 40),
                TextAlign = ContentAlignment.TopCenter
            };
            var btnClose = new Button
            {
                Text = "关闭",
                DialogResult = DialogResult.OK,
                Location = new Point(510, 288),
                Size = new Size(75, 30)
            };

            Controls.AddRange(new Control[] { lblBank, lblCounts, lblErrors, txtErrors, lblPath, txtPath, picCode, lblCode, btnClose });
            AcceptButton = btnClose;
            CancelButton = btnClose;
            ActiveControl = btnClose;
        }

        private static Image LoadMiniCode(MiniProgramImportResult result)
        {
            if (string.IsNullOrWhiteSpace(result.MiniCodeImageBase64))
            {
                return null;
            }

            try
            {
                return Image.FromStream(new MemoryStream(Convert.FromBase64String(result.MiniCodeImageBase64)));
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
