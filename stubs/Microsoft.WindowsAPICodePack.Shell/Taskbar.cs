// Stand-in for the Windows API Code Pack's taskbar API (Microsoft.WindowsAPICodePack.Shell): the
// progress shown on the taskbar button and the jump list. There is no Windows taskbar here, so
// these calls change nothing; they hold only what GarroVo calls.
using System;
using System.Collections.Generic;
using Microsoft.WindowsAPICodePack.Shell;

namespace Microsoft.WindowsAPICodePack.Taskbar
{
    /// <summary>
    /// Categories and links are only kept in lists that nothing reads. Refresh publishes none of
    /// them, whereas the Code Pack's Refresh hands the jump list to the Windows shell, and
    /// ClearAllUserTasks clears nothing.
    /// </summary>
    public enum TaskbarProgressBarState
    {
        NoProgress,
        Indeterminate
    }

    public class TaskbarManager
    {
        public static TaskbarManager Instance { get; } = new TaskbarManager();

        public void SetProgressValue(int currentValue, int maximumValue, IntPtr windowHandle)
        {
        }

        public void SetProgressState(TaskbarProgressBarState state, IntPtr windowHandle)
        {
        }
    }

    public enum JumpListKnownCategoryType
    {
        Neither
    }

    public class JumpListLink
    {
        public JumpListLink(string pathValue, string titleValue)
        {
            Path = pathValue;
            Title = titleValue;
        }

        public string Path { get; set; }
        public string Title { get; set; }
        public string Arguments { get; set; }
        public IconReference IconReference { get; set; }
    }

    public class JumpListCustomCategory
    {
        private readonly List<JumpListLink> m_lstItems = new List<JumpListLink>();

        public JumpListCustomCategory(string categoryName)
        {
            Name = categoryName;
        }

        public string Name { get; }

        public void AddJumpListItems(params JumpListLink[] items)
        {
            m_lstItems.AddRange(items);
        }
    }

    public class JumpList
    {
        private readonly List<JumpListCustomCategory> m_lstCategories = new List<JumpListCustomCategory>();

        public static JumpList CreateJumpList()
        {
            return new JumpList();
        }

        public JumpListKnownCategoryType KnownCategoryToDisplay { get; set; }

        public void ClearAllUserTasks()
        {
        }

        public void AddCustomCategories(params JumpListCustomCategory[] customCategories)
        {
            m_lstCategories.AddRange(customCategories);
        }

        public void Refresh()
        {
        }
    }
}

namespace Microsoft.WindowsAPICodePack.Shell
{
    public struct IconReference
    {
        public IconReference(string moduleName, int resourceId)
        {
            ModuleName = moduleName;
            ResourceId = resourceId;
        }

        public string ModuleName { get; set; }
        public int ResourceId { get; set; }
    }
}
