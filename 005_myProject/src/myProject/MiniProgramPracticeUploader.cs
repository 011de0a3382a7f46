using System;
using System.Collections.Generic;
using System.Data;
using System.Threading.Tasks;
using System.Windows.Forms;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MiniProgram.Tests")]

namespace MyProject
{
    /// <summary>
    /// Uploads one subject's questions from 题库 to the practice service: logs in when the stored token is
    /// missing or about to expire, uploads each question's picture, then creates the subject's bank, or
    /// replaces it when config.ini already holds its category id.
    /// </summary>
    internal class MiniProgramPracticeUploader
    {
        /// <summary>
        /// Returns the service's import result, or null when the user cancelled or an error was already shown.
        /// </summary>
        public async Task<MiniProgramImportResult> UploadAsync(IWin32Window owner, string subject)
        {
            MiniProgramPracticeConfig config = MiniProgramPracticeConfig.Load();
            if (!config.HasValidToken && !await LoginAsync(owner, config))
            {
                return null;
            }

            var builder = new MiniProgramPracticeQuestionBuilder();
            try
            {
                DataTable table = builder.LoadQuestionsBySubject(subject);
                if (table.Rows.Count == 0)
                {
                    MessageBox.Show(owner, "科目“" + subject + "”下没有题目。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return null;
                }

                using (var client = new MiniProgramPracticeApiClient(config.ApiBaseUrl))
                {
                    var questions = new List<MiniProgramQuestionPayload>();
                    foreach (DataRow row in table.Rows)
                    {
                        string imageUrl = await client.UploadQuestionImageAsync(config.Token, "question-" + row["id"], builder.GetImageBytes(row));
                        questions.Add(builder.BuildQuestion(row, imageUrl));
                    }

                    var payload = new MiniProgramQuestionBankPayload
                    {
                        BankName = subject,
                        Description = subject + "（" + questions.Count + " 题，" + DateTime.Now.ToString("yyyy-MM-dd HH:mm") + " 上传）",
                        Questions = questions
                    };
                    string categoryId = MiniProgramPracticeConfig.GetCloudCategoryId(subject);
                    MiniProgramImportResult result = string.IsNullOrWhiteSpace(categoryId)
                        ? await client.ImportQuestionBankAsync(config.Token, payload)
                        : await client.ReplaceQuestionBankAsync(config.Token, categoryId, payload);
                    if (!string.IsNullOrWhiteSpace(result.CategoryId))
                    {
                        MiniProgramPracticeConfig.SetCloudCategoryId(subject, result.CategoryId);
                    }
                    return result;
                }
            }
            catch (Exception ex)
            {
                var apiError = ex as MiniProgramPracticeApiException;
                if (apiError != null && apiError.StatusCode == System.Net.HttpStatusCode.Unauthorized)
                {
                    // The service no longer takes the token: the next upload logs in again.
                    config.Token = "";
                    config.Save();
                }
                MessageBox.Show(owner, ex.Message, "上传失败", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return null;
            }
        }

        /// <summary>
        /// Shows the login dialog until the service accepts the phone and SMS code, then keeps the token.
        /// Returns false when the user cancels.
        /// </summary>
        private static async Task<bool> LoginAsync(IWin32Window owner, MiniProgramPracticeConfig config)
        {
            while (true)
            {
                string phone, code;
                using (var frm = new MiniProgramPracticeLoginForm(config))
                {
                    if (frm.ShowDialog(owner) != DialogResult.OK)
                    {
                        return false;
                    }
                    phone = frm.Phone;
                    code = frm.SmsCode;
                }

                try
                {
                    using (var client = new MiniProgramPracticeApiClient(config.ApiBaseUrl))
                    {
                        MiniProgramLoginResult login = await client.LoginWithSmsAsync(phone, code);
                        config.Account = login.Phone;
                        config.Token = login.Token;
                        config.TokenExpiresAt = DateTime.Now.AddSeconds(login.ExpiresIn);
                        config.Save();
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    config.Account = phone;
                    MessageBox.Show(owner, ex.Message, "登录失败", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }
    }
}
