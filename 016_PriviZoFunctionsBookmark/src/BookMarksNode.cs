using System;
using System.Windows.Forms;

namespace PriviZo.Functions.Bookmark {
  public class BookMarksNode {
    /// <summary>
    /// Zero until set, so nodes that are never given a position all sort as equals.
    /// </summary>
    private int orderid = 0;
    /// <summary>
    /// Gets or sets the title.
    /// </summary>
    /// <value>The title.</value>
    public String Title {
      get { return this.title; }
      set { this.title = value; }
    }
    /// <summary>
    /// Gets or sets the type.
    /// </summary>
    /// <value>The type.</value>
    public WebBookmarkType BookmarkType {
      get { return this.type; }
      set { this.type = value; }
    }
    /// <summary>
    /// Gets or sets the URL string.
    /// </summary>
    /// <value>The URL string.</value>
    public String URLString {
      get { return this.uRLString; }
      set { this.uRLString = value; }
    }
    /// <summary>
    /// Gets or sets the web bookmark UUID.
    /// </summary>
    /// <value>The web bookmark UUID.</value>
    public String WebBookmarkUUID {
      get { return this.webBookmarkUUID; }
      set { this.webBookmarkUUID = value; }
    }
    /// <summary>
    /// Gets or sets the parent web bookmark UUID.
    /// </summary>
    /// <value>The parent web bookmark UUID.</value>
    public String ParentWebBookmarkUUID {
      get { return this.parentwebBookmarkUUID; }
      set { this.parentwebBookmarkUUID = value; }
    }
    /// <summary>
    /// Gets or sets the order id.
    /// </summary>
    /// <value>The order id.</value>
    public int OrderId {
      get { return this.orderid; }
      set { this.orderid = value; }
    }
    /// <summary>
    /// Gets or sets a value indicating whether this <see cref="BookMarksNode"/> is expend.
    /// </summary>
    /// <value><c>true</c> if expend; otherwise, <c>false</c>.</value>
    public bool IsExpend {
      get { return this.isExpend; }
      set { this.isExpend = value; }
    }

    //Bookmark infomation
    //书签信息
    private String title = "";
    /// <summary>
    /// New nodes count as leaves until the type is set, so a folder must be marked explicitly.
    /// </summary>
    private WebBookmarkType type = WebBookmarkType.WebBookmarkTypeLeaf;
    private String uRLString = "";
    /// <summary>
    /// Every new node gets a fresh unique id, so two default nodes never clash; the copy
    /// constructor below overwrites it to keep the source's id.
    /// </summary>
    private String webBookmarkUUID = System.Guid.NewGuid().ToString();
    /// <summary>
    /// Empty string, not null, marks a node with no parent.
    /// </summary>
    private String parentwebBookmarkUUID = "";
    /// <summary>
    /// Nodes start out expanded.
    /// </summary>
    private bool isExpend = true;
  }

  public class BookMarksNodeDB : BookMarksNode {
    /// <summary>
    /// Not worked out from any list; it only holds whatever count the caller stores.
    /// </summary>
    private int num_children = 0;
    private bool editbale = true;
    private bool deletable = true;
    private string external_uuid = string.Empty;
    public BookMarksNodeDB() {

    }
    /// <summary>
    /// Copies every base property, so the new node keeps the source's UUID and parent link. The
    /// DB-only fields stay at their defaults: zero children, editable, deletable and no external
    /// UUID.
    /// </summary>
    public BookMarksNodeDB(BookMarksNode baseNode) {
      this.BookmarkType = baseNode.BookmarkType;
      this.IsExpend = baseNode.IsExpend;
      this.OrderId = baseNode.OrderId;
      this.ParentWebBookmarkUUID = baseNode.ParentWebBookmarkUUID;
      this.Title = baseNode.Title;
      this.URLString = baseNode.URLString;
      this.WebBookmarkUUID = baseNode.WebBookmarkUUID;
    }

    public int Num_Children {
      set { num_children = value; }
      get { return num_children; }
    }

    public bool Editable {
      set { editbale = value; }
      get { return editbale; }
    }

    public bool Deletable {
      set { deletable = value; }
      get { return deletable; }
    }

    public string External_UUID {
      get { return external_uuid; }
      set { external_uuid = value; }
    }
  }
}
