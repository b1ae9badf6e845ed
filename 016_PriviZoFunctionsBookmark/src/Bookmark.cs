/*
 * Declares three enums and nothing else; no member has an explicit value, so each enum numbers its
 * members from zero.
 */
namespace PriviZo.Functions.Bookmark {

    public enum SelectMode{
        All,
        None,
        Reverse
    }

    public enum WebBookmarkType{
        /// <summary>
        /// With implicit numbering, WebBookmarkTypeList is 0 and WebBookmarkTypeLeaf is 1.
        /// </summary>
        WebBookmarkTypeList,
        WebBookmarkTypeLeaf
    }

    public enum ShowMode{
        FolderAdd,
        FolderEdit,
        BookmarkAdd,
        BookmarkEdit
    }
}
