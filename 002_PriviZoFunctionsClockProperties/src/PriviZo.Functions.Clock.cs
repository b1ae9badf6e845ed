/*
 * Defines the data and UI types of an alarm-clock feature. ClockNode records one alarm's hour,
 * minute, flags, sound path and title, and RingNode describes a ring sound by GUID, name, type and
 * display text. ClockManage, ClockManageiOS4 and Rings each expose a public untyped ArrayList with
 * no element type fixed. ndClockBoard is a WinForms UserControl bound to one ClockNode; assigning
 * a different node re-runs initControl. Resources exposes bitmaps for backgrounds and button
 * states, and Settings hands out one shared, synchronized settings instance.
 */
using PriviZo.Functions.Rings;

namespace PriviZo.Functions.Clock.Properties {
    
    
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal class Resources {
        
        /// <summary>
        /// Never assigned; the ResourceManager property below is an auto-property
        /// and does not read this field.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;
        
        /// <summary>
        /// A static field, so it is null until Culture is assigned, and Culture returns whatever
        /// was last stored here.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get;
        }
        
        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        internal static System.Drawing.Bitmap background_black {
            get;
        }

        internal static System.Drawing.Bitmap background_empty {
            get;
        }

        internal static System.Drawing.Bitmap background_white {
            get;
        }

        internal static System.Drawing.Bitmap BottomPanel_Background {
            get;
        }

        internal static System.Drawing.Bitmap btn {
            get;
        }

        internal static System.Drawing.Bitmap btn_d {
            get;
        }

        internal static System.Drawing.Bitmap btn_h {
            get;
        }

        internal static System.Drawing.Bitmap button1 {
            get;
        }

        internal static System.Drawing.Bitmap button1_d {
            get;
        }

        internal static System.Drawing.Bitmap button1_h {
            get;
        }

        internal static System.Drawing.Bitmap button2 {
            get;
        }

        internal static System.Drawing.Bitmap button2_d {
            get;
        }

        internal static System.Drawing.Bitmap button2_h {
            get;
        }

        internal static System.Drawing.Bitmap close {
            get;
        }

        internal static System.Drawing.Bitmap close_d {
            get;
        }

        internal static System.Drawing.Bitmap close_h {
            get;
        }

        internal static System.Drawing.Bitmap icon_Clock {
            get;
        }

        internal static System.Drawing.Bitmap minimize {
            get;
        }

        internal static System.Drawing.Bitmap minimize_d {
            get;
        }

        internal static System.Drawing.Bitmap minimize_h {
            get;
        }
    }
}
namespace PriviZo.Functions.Clock
{
    public partial class ndClockBoard : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// The ClockNode this board shows; the constructor sets it first, and BoardClockNode
        /// replaces it and re-runs initControl.
        /// </summary>
        private ClockNode node;
        /// <summary>
        /// Starts false and no code here changes it, since IsOnFocus only has a getter.
        /// </summary>
        private bool isOnFocus = false;

        /// <summary>
        /// Applied as the board's BackColor by NdPanel7_MouseEnter; callers can change it through
        /// MouseEnterColor before the next hover.
        /// </summary>
        private System.Drawing.Color mouseEnterColor = System.Drawing.Color.Orange;
        /// <summary>
        /// Default selection color, RGB 71, 86, 122, readable and replaceable through
        /// ControlSelectColor.
        /// </summary>
        private System.Drawing.Color controlSelectColor = System.Drawing.Color.FromArgb(71, 86, 122);

        private System.ComponentModel.IContainer components;

        internal System.Windows.Forms.Label lblTime;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label lblRepeat;


        public ndClockBoard(ClockNode node)
		{
			// Stored before InitializeComponent and initControl run, so the node is already in
			// place when the controls are set up.
			this.node = node;

			this.InitializeComponent();

			this.initControl();

			// Assigned last, so this Silver background replaces any BackColor set during
			// InitializeComponent or initControl.
			this.BackColor = System.Drawing.Color.Silver;
		}

        public ClockNode BoardClockNode
		{
			get
			{
				return node;
			}
			set
			{
				// The field is updated before initControl runs, so the refresh works from the new
				// node rather than the old one.
				node = value;

				this.initControl();
			}
		}

        public bool IsOnFocus
		{
			get
			{
				return this.isOnFocus;
			}
		}

        public System.Drawing.Color MouseEnterColor
		{
			get
			{
				return mouseEnterColor;
			}
			set
			{
				mouseEnterColor = value;
			}
		}

        public System.Drawing.Color ControlSelectColor
		{
			get
			{
				return controlSelectColor;
			}
			set
			{
				controlSelectColor = value;
			}
		}

        /// <summary>
        /// Handlers get the sender plus the board itself, so one handler can serve many boards and
        /// still tell them apart.
        /// </summary>
        public delegate void BoardClickEventHandler(object _sender, ndClockBoard _clockBoard);

        /// <summary>
        /// Same shape as the click handler with the new enable state added as a third argument.
        /// </summary>
        public delegate void BoardEnableCheckedChanged(object _sender, ndClockBoard _clockBoard, bool _enable);

		public event BoardClickEventHandler BoardClick;
		public event BoardEnableCheckedChanged BoardEndbleChannged;
		private void NdPanel7_MouseEnter(object sender, System.EventArgs e)
		{
            // Changes the background of the whole board, not only the control that raised
            // MouseEnter, since sender is not used.
            this.BackColor = this.mouseEnterColor;
		}
	}
}
namespace PriviZo.Functions.Clock
{
    public class ClockNode
    {
        public string GUID
		{
			get
			{
				return this.guid;
			}
		}
        /// <summary>
        /// A new GUID string is generated for each instance, and GUID has no setter, so a node
        /// keeps its own identifier for its lifetime.
        /// </summary>
        private string guid = System.Guid.NewGuid().ToString();
        /// <summary>
        /// No initializer, so hour starts at 0 like setting; with minute also 0 a fresh node stands
        /// for 00:00.
        /// </summary>
        public int hour;
        public int minute = 0;
        /// <summary>
        /// New alarms start enabled, allowing snooze and repeating, until a caller clears these
        /// flags.
        /// </summary>
        public bool active = true;
        public bool allowsSnooze = true;
        public bool repeats = true;
        public string soundpath = "&lt;default&gt;";
        public string title = string.Empty;
        public int setting;

        public ClockNode()
        {
        }
	}
}
namespace PriviZo.Functions.Clock
{
	public class ClockManage
	{
		private System.Xml.XmlDocument xmlDoc;
		/// <summary>
		/// Untyped ArrayList, so items come back as object and callers must cast them to the type
		/// they stored.
		/// </summary>
		public System.Collections.ArrayList alClock = new System.Collections.ArrayList();
        public ClockManage()
        {
        }
	}
}
namespace PriviZo.Functions.Clock
{
    public class Rings
    {
        /// <summary>
        /// Holds items as object; a RingNodeCompare instance can be passed to ArrayList.Sort
        /// because it implements IComparer.
        /// </summary>
        public System.Collections.ArrayList alRings = new System.Collections.ArrayList();

		public Rings()
		{
		}
	}
}
namespace PriviZo.Functions.Clock
{
    public class RingNode
    {
        /// <summary>
        /// All string fields start empty rather than null, so ToString on a new node returns an
        /// empty string.
        /// </summary>
        private string guid = string.Empty;
        private string name = string.Empty;
        private string translatedName = string.Empty;
        private string formatedName = string.Empty;
        private RingType ringType;
        public string GUID
		{
			get
			{
				return this.guid;
			}
			set
			{
				this.guid = value;
			}
		}
        public string Name
		{
			get
			{
				return this.name;
			}
			set
			{
				this.name = value;
			}
		}
        public RingType NodeType
		{
			get
			{
				return this.ringType;
			}
			set
			{
				this.ringType = value;
			}
		}
        public string TranslatedName
		{
			get
			{
				return this.translatedName;
			}
		}
        public string FormateName
		{
			get
			{
				return this.formatedName;
			}
			set
			{
				this.formatedName = value;
			}
		}

        /// <summary>
        /// Returns the formatted name, which WinForms list and combo boxes show when a RingNode is
        /// added as an item.
        /// </summary>
        public override string ToString()
        {
            return this.formatedName;
        }

        public RingNode()
        {
        }
    }
}
namespace PriviZo.Functions.Clock
{
    using System.Collections;

    public partial class RingNodeCompare : System.Collections.IComparer
    {
        /// <summary>
        /// Parameterless, so an instance can be created inline where an IComparer is expected, such
        /// as ArrayList.Sort.
        /// </summary>
        public RingNodeCompare()
        {
        }
	}
}
namespace PriviZo.Functions.Clock.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// Created once when the class is first used and wrapped by Synchronized, so settings
        /// access through Default is serialized across threads.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                // Returns the same synchronized instance on every call, so all callers share one
                // set of values.
                return defaultInstance;
            }
        }

	}
}
namespace PriviZo.Functions.Clock
{
    public class ClockManageiOS4
    {
        private System.Xml.XmlDocument xmlDoc;
        /// <summary>
        /// Same layout as ClockManage: an XmlDocument field and a public untyped list.
        /// </summary>
        public System.Collections.ArrayList alClock = new System.Collections.ArrayList();
        public ClockManageiOS4()
        {
        }
	}
}
