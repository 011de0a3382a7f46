/*
 * Replaces the display texts of a WinForms form and all its descendants with strings from a
 * ResourceManager built from the given base name and the executing assembly. Each lookup key is a
 * path of bracketed control names: a form named Login gives "[Login]", and its child label1 gives
 * "[Login][label1]". ApplyLanguage starts UpdateFormControls at the form. For each control that
 * method sets the Text, then calls UpdateSpecialControls for grid headers, Items collections and
 * context menus, and UpdateToolStripMenuItem walks deeper menu levels. A missing or empty resource
 * leaves the current text as it was.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Text;
using System.Windows.Forms;

namespace MyProject
{
    public static class LanguageSwitch
    {
        // 应用语言到窗体及其所有控件
        public static void ApplyLanguage(Form form, string cultureName)
        {
            // 创建资源管理器
            ResourceManager resourceManager = new ResourceManager(cultureName, Assembly.GetExecutingAssembly());

            // 递归更新所有控件
            UpdateFormControls(form, resourceManager, null);
        }

        // 递归更新表单及其控件的文本
        private static void UpdateFormControls(Control control, ResourceManager resourceManager, string parentPath)
        {
            // An exception here is written to the console, and the rest of this control's subtree
            // is skipped. Exceptions thrown inside a child are caught by that child's own call, so
            // the parent loop goes on to the next sibling. If the base name has no resource set,
            // ResourceManager.GetString throws at the form itself, and the whole form keeps its
            // texts.
            try
            {
                // The root gets "[Name]" and each child appends its own segment, so keys follow
                // the containment chain and not just the name. A control with an empty Name adds
                // "[]".
                string path = string.IsNullOrEmpty(parentPath) ?
                    $"[{control.Name}]" :
                    $"{parentPath}[{control.Name}]";

                // 更新控件文本
                string resourceText = resourceManager.GetString(path);
                // Only a non-empty value replaces the text, so untranslated keys keep the
                // designer's wording.
                if (!string.IsNullOrEmpty(resourceText))
                {
                    // 尝试设置Text属性
                    PropertyInfo textProperty = control.GetType().GetProperty("Text");
                    if (textProperty != null)
                    {
                        textProperty.SetValue(control, resourceText);
                    }
                }

                // 处理特殊控件类型
                UpdateSpecialControls(control, resourceManager, path);

                // 递归处理子控件
                foreach (Control childControl in control.Controls)
                {
                    UpdateFormControls(childControl, resourceManager, path);
                }
            }
            catch (Exception ex)
            {
                // 记录错误但继续执行
                Console.WriteLine($"更新控件文本时出错: {ex.Message}");
            }
        }

        // 处理特殊控件的翻译
        private static void UpdateSpecialControls(Control control, ResourceManager resourceManager, string parentPath)
        {
            // 处理DataGridView的列标题
            if (control is DataGridView dgv)
            {
                // Columns are keyed by position ("[Column0]", "[Column1]", …) rather than by
                // column name, so reordering columns shifts which string each one receives.
                for (int i = 0; i < dgv.Columns.Count; i++)
                {
                    string columnKey = $"{parentPath}[Column{i}]";
                    var header = resourceManager.GetString(columnKey);
                    if (!string.IsNullOrEmpty(header))
                    {
                        dgv.Columns[i].HeaderText = header;
                    }
                }
            }

            // 处理ComboBox/ListBox的选项
            PropertyInfo itemsProperty = control.GetType().GetProperty("Items");
            if (itemsProperty != null)
            {
                object itemsCollection = itemsProperty.GetValue(control);

                if (itemsCollection != null)
                {
                    // 特殊处理：菜单项
                    if (itemsCollection is IList itemsList)
                    {
                        for (int i = 0; i < itemsList.Count; i++)
                        {
                            string itemKey = $"{parentPath}[Item{i}]";
                            string itemText = resourceManager.GetString(itemKey);

                            // Objects that have a Text property, such as tool strip items, get the
                            // text set on them. Plain string entries are replaced in the list
                            // itself. Other entry types are left as they are.
                            if (!string.IsNullOrEmpty(itemText))
                            {
                                // 更新菜单项文本
                                object item = itemsList[i];
                                PropertyInfo textProperty = item.GetType().GetProperty("Text");
                                if (textProperty != null)
                                {
                                    textProperty.SetValue(item, itemText);

                                    // 递归处理子菜单项
                                    if (item is ToolStripMenuItem menuItem)
                                    {
                                        // The item key becomes the parent path for sub-items, for
                                        // example "[Main][menuStrip1][Item0][SubItem2]".
                                        UpdateToolStripMenuItem(menuItem, resourceManager, itemKey);
                                    }
                                }
                                else if (item is string)
                                {
                                    // 对于字符串列表（如ComboBox）
                                    itemsList[i] = itemText;
                                }
                            }
                        }
                    }
                }
            }

            // 特殊处理：ContextMenuStrip
            if (control.ContextMenuStrip != null)
            {
                // Context menu entries sit under their own segment, for example
                // "[Login][ContextMenu][Item1]".
                string contextMenuPath = $"{parentPath}[ContextMenu]";
                ContextMenuStrip menu = control.ContextMenuStrip;

                // 递归更新菜单项
                for (int i = 0; i < menu.Items.Count; i++)
                {
                    // Only ToolStripMenuItem entries are translated. Separators and other items
                    // are skipped but still use up an index, so keys follow the raw position in
                    // Items.
                    if (menu.Items[i] is ToolStripMenuItem menuItem)
                    {
                        string itemKey = $"{contextMenuPath}[Item{i}]";
                        string itemText = resourceManager.GetString(itemKey);
                        if (!string.IsNullOrEmpty(itemText))
                        {
                            menuItem.Text = itemText;
                            UpdateToolStripMenuItem(menuItem, resourceManager, itemKey);
                        }
                    }
                }
            }
        }

        // 递归更新菜单项
        private static void UpdateToolStripMenuItem(ToolStripMenuItem menuItem, ResourceManager resourceManager, string parentPath)
        {
            // Descends into a sub-item only when that sub-item's own text was found. An
            // untranslated level stops translation of everything beneath it.
            for (int i = 0; i < menuItem.DropDownItems.Count; i++)
            {
                if (menuItem.DropDownItems[i] is ToolStripMenuItem subMenuItem)
                {
                    string itemKey = $"{parentPath}[SubItem{i}]";
                    string itemText = resourceManager.GetString(itemKey);
                    if (!string.IsNullOrEmpty(itemText))
                    {
                        subMenuItem.Text = itemText;
                        if (subMenuItem.DropDownItems.Count > 0)
                        {
                            UpdateToolStripMenuItem(subMenuItem, resourceManager, itemKey);
                        }
                    }
                }
            }
        }
    }
}
