/*
 * Walks a form's control tree depth-first and writes every non-blank text it finds into one .resx
 * file, named from a base path and a culture name. ExportControlsToResourceFile drives it:
 * CollectAllVisibleTexts gathers (path, text) pairs from each control, its items or grid headers,
 * its children and its context menu, and ProcessToolStripMenuItem follows menu dropdowns.
 * CreateResourceFile then writes the pairs in the order they were collected. Keys are chains of
 * bracketed names and indices, such as "[Form1][menuStrip1][Item0][SubItem2]", so an unchanged
 * layout yields the same keys.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Resources;
using System.Reflection;

namespace MyProject
{
    public static class ResourceFileManager
    {
        /// <summary>
        /// 将窗体中所有可见文本导出到默认资源文件
        /// </summary>
        /// <param name="form">窗体对象</param>
        /// <param name="baseResourcePath">默认资源文件基础路径</param>
        /// <param name="defaultCultureName">默认语言名称，如"zh-CN"</param>
        public static void ExportControlsToResourceFile(Form form, string baseResourcePath, string defaultCultureName = "zh-CN")
        {
            // 收集窗体中所有可见文本
            List<(string controlPath, string text)> controlTexts = CollectAllVisibleTexts(form);

            // 创建默认资源文件
            string resourceFilePath = GetResourceFilePath(baseResourcePath, defaultCultureName);
            // The culture name only shapes the file name: base "Res\Main" with "zh-CN" gives
            // "Res\Main.zh-CN.resx". The texts written are whatever the controls show at the
            // moment of the call.
            CreateResourceFile(controlTexts, resourceFilePath);

            Console.WriteLine($"已创建资源文件: {resourceFilePath}");
        }

        /// <summary>
        /// Results come in this order: the control's own text, its items or column headers, each
        /// child's subtree in Controls order, then its context menu. parentPath is null only at the
        /// top call, so the root key is just "[Name]". An unnamed control adds "[]", so unnamed
        /// siblings can share a key.
        /// </summary>
        private static List<(string controlPath, string text)> CollectAllVisibleTexts(Control control, string parentPath = null)
        {
            List<(string, string)> controlTexts = new List<(string, string)>();

            // 构建唯一路径标识符
            string controlPath = string.IsNullOrEmpty(parentPath)
                ? $"[{control.Name}]"
                : $"{parentPath}[{control.Name}]";

            // 收集控件文本
            if (control.GetType().GetProperty("Text") != null && !string.IsNullOrWhiteSpace(control.Text))
            {
                controlTexts.Add((controlPath, control.Text));
                Console.WriteLine($"找到控件: {controlPath} = {control.Text}");
            }

            // 处理控件项
            ProcessControlItems(control, controlPath, ref controlTexts);

            // 递归处理子控件
            foreach (Control childControl in control.Controls)
            {
                controlTexts.AddRange(CollectAllVisibleTexts(childControl, controlPath));
            }

            // 处理特殊控件
            ProcessSpecialControls(control, controlPath, ref controlTexts);

            return controlTexts;
        }

        /// <summary>
        /// The two branches are exclusive. A DataGridView yields only column headers. Any other
        /// control is searched by reflection for an Items property, and it yields entries only if
        /// that property holds an enumerable.
        /// </summary>
        private static void ProcessControlItems(Control control, string parentPath, ref List<(string, string)> controlTexts)
        {
            // 处理DataGridView
            if (control is DataGridView dgv)
            {
                for (int i = 0; i < dgv.Columns.Count; i++)
                {
                    DataGridViewColumn column = dgv.Columns[i];
                    if (!string.IsNullOrWhiteSpace(column.HeaderText))
                    {
                        // Column keys use the column position, so blank headers leave gaps:
                        // headers "" and "Name" give only "[grid][Column1]".
                        string columnPath = $"{parentPath}[Column{i}]";
                        controlTexts.Add((columnPath, column.HeaderText));
                        Console.WriteLine($"找到列标题: {columnPath} = {column.HeaderText}");
                    }
                }
            }
            // 处理有Items属性的控件
            else
            {
                var itemsProperty = control.GetType().GetProperty("Items");
                if (itemsProperty == null)
                    return;

                object itemsObject = itemsProperty.GetValue(control);
                if (itemsObject == null)
                    return;

                var items = itemsObject as System.Collections.IEnumerable;
                if (items == null)
                    return;

                int itemIndex = 0;
                // An item that has a Text property uses it, and a plain string is taken as is. Any
                // other item leaves itemText null and is skipped.
                foreach (var item in items)
                {
                    string itemText = null;

                    // 尝试直接获取Text属性
                    var textProp = item.GetType().GetProperty("Text");
                    if (textProp != null)
                    {
                        itemText = textProp.GetValue(item) as string;
                    }
                    // 字符串项
                    else if (item is string str)
                    {
                        itemText = str;
                    }

                    // A lone "-" is treated as a separator and skipped.
                    if (!string.IsNullOrWhiteSpace(itemText) && itemText != "-")
                    {
                        string itemPath = $"{parentPath}[Item{itemIndex}]";
                        controlTexts.Add((itemPath, itemText));
                        Console.WriteLine($"找到控件项: {itemPath} = {itemText}");
                        // The index advances only for items that are kept, so it counts entries
                        // rather than positions: items "Open", "-", "Exit" become Item0 and Item1.
                        itemIndex++;

                        // 递归处理菜单的子菜单项
                        if (item is ToolStripMenuItem menuItem && menuItem.DropDownItems.Count > 0)
                        {
                            ProcessToolStripMenuItem(menuItem, itemPath, ref controlTexts);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Recurses through a dropdown and keeps only ToolStripMenuItem entries. Keys use the raw
        /// position in DropDownItems, so skipped entries still use up an index: "New", a separator,
        /// "Quit" give SubItem0 and SubItem2.
        /// </summary>
        private static void ProcessToolStripMenuItem(ToolStripMenuItem menuItem, string parentPath, ref List<(string, string)> controlTexts)
        {
            for (int i = 0; i < menuItem.DropDownItems.Count; i++)
            {
                if (menuItem.DropDownItems[i] is ToolStripMenuItem subItem &&
                    !string.IsNullOrWhiteSpace(subItem.Text) &&
                    subItem.Text != "-")
                {
                    string subItemPath = $"{parentPath}[SubItem{i}]";
                    controlTexts.Add((subItemPath, subItem.Text));
                    Console.WriteLine($"找到子菜单项: {subItemPath} = {subItem.Text}");

                    // 递归处理更深层次的子菜单
                    if (subItem.DropDownItems.Count > 0)
                    {
                        ProcessToolStripMenuItem(subItem, subItemPath, ref controlTexts);
                    }
                }
            }
        }

        /// <summary>
        /// Reads only a menu attached through ContextMenuStrip. Its top-level keys also use raw
        /// positions, unlike the Items loop.
        /// </summary>
        private static void ProcessSpecialControls(Control control, string parentPath, ref List<(string, string)> controlTexts)
        {
            // 处理上下文菜单
            if (control.ContextMenuStrip != null)
            {
                string contextMenuPath = $"{parentPath}[ContextMenu]";
                ContextMenuStrip cms = control.ContextMenuStrip;

                for (int i = 0; i < cms.Items.Count; i++)
                {
                    if (cms.Items[i] is ToolStripMenuItem menuItem &&
                        !string.IsNullOrWhiteSpace(menuItem.Text) &&
                        menuItem.Text != "-")
                    {
                        string itemPath = $"{contextMenuPath}[Item{i}]";
                        controlTexts.Add((itemPath, menuItem.Text));
                        Console.WriteLine($"找到上下文菜单项: {itemPath} = {menuItem.Text}");

                        // 递归处理上下文菜单的子菜单项
                        if (menuItem.DropDownItems.Count > 0)
                        {
                            ProcessToolStripMenuItem(menuItem, itemPath, ref controlTexts);
                        }
                    }
                }
            }
        }

        private static void CreateResourceFile(List<(string controlPath, string text)> controlTexts, string resourcePath)
        {
            using (ResXResourceWriter writer = new ResXResourceWriter(resourcePath))
            {
                foreach (var item in controlTexts)
                {
                    // A failing entry is reported and skipped, so the remaining entries are still
                    // added before Generate writes the file.
                    try
                    {
                        // 特殊字符由写入器转义
                        string safeText = item.text;
                        writer.AddResource(item.controlPath, safeText);
                        Console.WriteLine($"添加资源: {item.controlPath} = {safeText}");
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine($"添加资源失败: {item.controlPath} - {ex.Message}");
                    }
                }
                writer.Generate();
            }
        }

        private static string GetResourceFilePath(string basePath, string cultureName)
        {
            // An empty culture or "neutral" gives the culture-free default file: "Strings" becomes
            // "Strings.resx".
            if (string.IsNullOrEmpty(cultureName) || cultureName == "neutral")
            {
                return basePath + ".resx";
            }
            else
            {
                return basePath + "." + cultureName + ".resx";
            }
        }
    }
}
