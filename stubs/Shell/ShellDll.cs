// Stand-in for the shell-browsing library's ShellDll (Windows' shell32 and ole32 calls), the
// system image list and the tree view's OLE drag-and-drop wrapper. There is no OLE here: a drop
// target registers through the tree view's own .NET drag events.
using System;
using System.Collections;
using System.Linq;
using System.Windows.Forms;

namespace PriviZo.Windows.Controls
{
    public static class ShellDll
    {
        public enum EResults
        {
            DRAGDROP_E_ALREADYREGISTERED = unchecked((int)0x80040101)
        }

        /// <summary>The data object of a drag, as the shell hands it on.</summary>
        public interface IDataObject
        {
        }

        public static int RegisterDragDrop(IntPtr hwnd, TVDragWrapper target)
        {
            if (target.Registered) return (int)EResults.DRAGDROP_E_ALREADYREGISTERED;
            target.Register();
            return 0;
        }
    }

    /// <summary>Hands the tree view's drags on as the shell's drag events.</summary>
    public class TVDragWrapper
    {
        private readonly TreeView tree;

        public delegate void ShDragEnterEventHandler(ArrayList Draglist, IntPtr pDataObj, int grfKeyState, int pdwEffect);

        public event ShDragEnterEventHandler ShDragEnter;

        public TVDragWrapper(TreeView tree)
        {
            this.tree = tree;
        }

        internal bool Registered { get; private set; }

        internal void Register()
        {
            Registered = true;
            tree.AllowDrop = true;
            tree.DragEnter += (sender, e) =>
            {
                string[] files = e.Data.GetData(DataFormats.FileDrop) as string[] ?? new string[0];
                ShDragEnter?.Invoke(new ArrayList(files.Select(f => new CShItem(f)).ToArray()), IntPtr.Zero, e.KeyState, (int)e.AllowedEffect);
            };
        }
    }

    /// <summary>The system image list: here the tree view keeps its own (none).</summary>
    public static class SystemImageListManager
    {
        public static void SetTreeViewImageList(TreeView treeView, bool forStateImages)
        {
        }
    }
}
