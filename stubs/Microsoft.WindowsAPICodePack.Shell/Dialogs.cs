// Stand-in for the Windows API Code Pack's common file dialogs (Microsoft.WindowsAPICodePack.Shell),
// holding only what GarroVo's Save As calls. The dialog itself is the framework's SaveFileDialog;
// the Vista dialog's extra controls (a check box) cannot be shown on it, so they keep the value the
// caller gave them.
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Forms;
using Microsoft.WindowsAPICodePack.Dialogs.Controls;

namespace Microsoft.WindowsAPICodePack.Dialogs
{
    /// <summary>
    /// Maps the dialog's settings onto the framework's SaveFileDialog and reads back only the
    /// chosen file name. Any result but OK comes back as Cancel, and Dispose has nothing to free
    /// because the framework dialog is disposed inside ShowDialog.
    /// </summary>
    public enum CommonFileDialogResult
    {
        None,
        Ok,
        Cancel
    }

    public class CommonFileDialogFilter
    {
        public CommonFileDialogFilter(string displayName, string extensionList)
        {
            DisplayName = displayName;
            ExtensionList = extensionList;
        }

        public string DisplayName { get; }
        public string ExtensionList { get; }
    }

    public class CommonSaveFileDialog : IDisposable
    {
        public CommonSaveFileDialog(string name)
        {
        }

        public string Title { get; set; }
        public string InitialDirectory { get; set; }
        public string DefaultFileName { get; set; }
        public string DefaultExtension { get; set; }
        public string FileName { get; private set; }
        public Collection<CommonFileDialogFilter> Filters { get; } = new Collection<CommonFileDialogFilter>();
        public Collection<CommonFileDialogControl> Controls { get; } = new Collection<CommonFileDialogControl>();

        public CommonFileDialogResult ShowDialog(IntPtr ownerWindowHandle)
        {
            using (var dlg = new SaveFileDialog())
            {
                dlg.Title = Title;
                dlg.InitialDirectory = InitialDirectory;
                dlg.FileName = DefaultFileName;
                dlg.DefaultExt = DefaultExtension;
                // "*.a;*.b" or "a,b" become the framework's "name|*.a;*.b".
                dlg.Filter = string.Join("|", Filters.Select(f => f.DisplayName + "|" + string.Join(";",
                    f.ExtensionList.Split(new[] { ',', ';' }, StringSplitOptions.RemoveEmptyEntries)
                        .Select(x => x.Trim()).Select(x => x.StartsWith("*") ? x : "*." + x.TrimStart('.')))));
                if (dlg.ShowDialog(ownerWindowHandle == IntPtr.Zero ? null : Control.FromHandle(ownerWindowHandle)) != DialogResult.OK)
                    return CommonFileDialogResult.Cancel;
                FileName = dlg.FileName;
                return CommonFileDialogResult.Ok;
            }
        }

        public void Dispose()
        {
        }
    }
}

namespace Microsoft.WindowsAPICodePack.Dialogs.Controls
{
    public abstract class CommonFileDialogControl
    {
        protected CommonFileDialogControl(string text)
        {
            Text = text;
        }

        public string Text { get; set; }
    }

    public class CommonFileDialogCheckBox : CommonFileDialogControl
    {
        public CommonFileDialogCheckBox(string text) : base(text)
        {
        }

        public bool IsChecked { get; set; }
    }
}
