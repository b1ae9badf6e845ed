/*
 * Builds one contact row as a UserControl that wraps three button members: a delete button, a
 * label button and an extra button. It re-exposes their text, alignment, colour, per-mouse-state
 * images and tooltips as designer properties under the ContactItem category. Most getters and
 * setters forward straight to the matching nd* member of the button, so this control keeps no copy
 * of those values. Alongside them it keeps its own state: a label key, a type id, an arbitrary
 * value object, a tooltip and a Text string. Click and text events are declared for callers to
 * subscribe to.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Functions;

namespace PriviZo.Functions.AddressBook
{
    public partial class ContactItem : UserControl
    {
        private System.ComponentModel.IContainer components;
        private TableLayoutPanel tlp_Container;

        public ContactItem()
        {
            InitializeComponent();

            // Designer setup runs first, so anything InitControls does with the designer-created
            // members finds them already built.
            InitControls();
        }

        /// <summary>
        /// Backing field for ToolTip; it starts empty, and ToolTip has no setter, so outside code
        /// cannot change it.
        /// </summary>
        private string tooltip = string.Empty;
        /// <summary>
        /// Backing field for BtnLabelKey; it is kept only here and never pushed to the label
        /// button.
        /// </summary>
        private string labelKey = string.Empty;
        /// <summary>
        /// Starts at 3; TypeId exposes it read-only, so only code inside this class can change it.
        /// </summary>
        private int typeId = 3;
        /// <summary>
        /// Holds whatever object a caller attaches through Value; it is null until set, and no type
        /// is enforced, so readers must cast.
        /// </summary>
        private object value = null;
        
        public int TypeId
        {
            get
            {
                return this.typeId;
            }
        }

        public object Value
        {
            get
            {
                return this.value;
            }
            set
            {
                this.value = value; ;
            }
        }


        #region ContactItem Properties
        /// <summary>
        /// Category only groups these properties in a PropertyGrid. This getter reads the delete
        /// button's Visible live, and with no setter the button's visibility cannot be changed
        /// through ContactItem.
        /// </summary>
        [Category("ContactItem")]
        public bool BtnDeleteVisible
        {
            get
            {
                return this.ndBtnDelete.Visible;
            }
        }

        /// <summary>
        /// Setting writes the delete button's ndText and getting reads it back, so the value always
        /// reflects the button's current text.
        /// </summary>
        [Category("ContactItem")]
        public string BtnDeleteText
        {
            set
            {
                this.ndBtnDelete.ndText = value;
            }
            get
            {
                return ndBtnDelete.ndText;
            }
        }

        [Category("ContactItem")]
        public ContentAlignment BtnDeleteTextAlign
        {
            set
            {
                this.ndBtnDelete.ndTextAlign = value;
            }
            get
            {
                return ndBtnDelete.ndTextAlign;
            }
        }

        [Category("ContactItem")]
        public Color BtnDeleteTextColor
        {
            set
            {
                this.ndBtnDelete.ndTextColor = value;
            }
            get
            {
                return ndBtnDelete.ndTextColor;
            }
        }
        
        /// <summary>
        /// The three image properties map to separate down, hover and leave members on the delete
        /// button, so each is set independently.
        /// </summary>
        [Category("ContactItem")]
        public Image BtnDeleteMouseDownImage
        {
            set
            {
                this.ndBtnDelete.ndImageMouseDown = value;
            }
            get
            {
                return ndBtnDelete.ndImageMouseDown;
            }
        }

        [Category("ContactItem")]
        public Image BtnDeleteMouseHoverImage
        {
            set
            {
                this.ndBtnDelete.ndImageMouseHover = value;
            }
            get
            {
                return ndBtnDelete.ndImageMouseHover;
            }
        }

        [Category("ContactItem")]
        public Image BtnDeleteMouseLeaveImage
        {
            set
            {
                this.ndBtnDelete.ndImageMouseLeave = value;
            }
            get
            {
                return ndBtnDelete.ndImageMouseLeave;
            }
        }

        /// <summary>
        /// Read-only view of the delete button's ndToolTip; nothing here can set it.
        /// </summary>
        [Category("ContactItem")]
        public string BtnDeleteToolTip
        {
            get
            {
                return this.ndBtnDelete.ndToolTip;
            }
        }

        [Category("ContactItem")]
        public bool BtnLabelVisible
        {
            get
            {
                return this.ndBtnLabel.Visible;
            }
        }

        [Category("ContactItem")]
        public string BtnLabelText
        {
            set
            {
                this.ndBtnLabel.ndText = value;
            }
            get
            {
                return ndBtnLabel.ndText;
            }
        }

        /// <summary>
        /// Unlike the other label properties, this one does not touch the label button: it reads
        /// and writes the labelKey field, so a key can be kept apart from the displayed
        /// BtnLabelText.
        /// </summary>
        [Category("ContactItem")]
        public string BtnLabelKey
        {
            set
            {
                this.labelKey = value;
            }
            get
            {
                return labelKey;
            }
        }

        [Category("ContactItem")]
        public ContentAlignment BtnLabelTextAlign
        {
            set
            {
                this.ndBtnLabel.ndTextAlign = value;
            }
            get
            {
                return ndBtnLabel.ndTextAlign;
            }
        }

        [Category("ContactItem")]
        public Color BtnLabelTextColor
        {
            set
            {
                this.ndBtnLabel.ndTextColor = value;
            }
            get
            {
                return ndBtnLabel.ndTextColor;
            }
        }

        [Category("ContactItem")]
        public Image BtnLabelMouseDownImage
        {
            set
            {
                this.ndBtnLabel.ndImageMouseDown = value;
            }
            get
            {
                return ndBtnLabel.ndImageMouseDown;
            }
        }

        [Category("ContactItem")]
        public Image BtnLabelMouseHoverImage
        {
            set
            {
                this.ndBtnLabel.ndImageMouseHover = value;
            }
            get
            {
                return ndBtnLabel.ndImageMouseHover;
            }
        }

        [Category("ContactItem")]
        public Image BtnLabelMouseLeaveImage
        {
            set
            {
                this.ndBtnLabel.ndImageMouseLeave = value;
            }
            get
            {
                return ndBtnLabel.ndImageMouseLeave;
            }
        }

        [Category("ContactItem")]
        public string BtnLabelToolTip
        {
            get
            {
                return this.ndBtnLabel.ndToolTip;
            }
        }

        /// <summary>
        /// The extra button's properties mirror the delete and label sets, with two more for its
        /// icon further down.
        /// </summary>
        [Category("ContactItem")]
        public bool BtnExVisible
        {
            get
            {
                return this.ndBtnEx.Visible;
            }
        }

        [Category("ContactItem")]
        public string BtnExText
        {
            set
            {
                this.ndBtnEx.ndText = value;
            }
            get
            {
                return ndBtnEx.ndText;
            }
        }

        [Category("ContactItem")]
        public ContentAlignment BtnExTextAlign
        {
            set
            {
                this.ndBtnEx.ndTextAlign = value;
            }
            get
            {
                return ndBtnEx.ndTextAlign;
            }
        }

        [Category("ContactItem")]
        public Color BtnExTextColor
        {
            set
            {
                this.ndBtnEx.ndTextColor = value;
            }
            get
            {
                return ndBtnEx.ndTextColor;
            }
        }

        [Category("ContactItem")]
        public Image BtnExMouseDownImage
        {
            set
            {
                this.ndBtnEx.ndImageMouseDown = value;
            }
            get
            {
                return ndBtnEx.ndImageMouseDown;
            }
        }

        [Category("ContactItem")]
        public Image BtnExMouseHoverImage
        {
            set
            {
                this.ndBtnEx.ndImageMouseHover = value;
            }
            get
            {
                return ndBtnEx.ndImageMouseHover;
            }
        }

        [Category("ContactItem")]
        public Image BtnExMouseLeaveImage
        {
            set
            {
                this.ndBtnEx.ndImageMouseLeave = value;
            }
            get
            {
                return ndBtnEx.ndImageMouseLeave;
            }
        }

        [Category("ContactItem")]
        public string BtnExToolTip
        {
            get
            {
                return this.ndBtnEx.ndToolTip;
            }
        }

        /// <summary>
        /// Only the extra button exposes an icon image and an icon alignment, both forwarded to its
        /// ndIcon* members.
        /// </summary>
        [Category("ContactItem")]
        public Image BtnExIcon
        {
            set
            {
                this.ndBtnEx.ndIconImage = value;
            }
            get
            {
                return this.ndBtnEx.ndIconImage;
            }
        }

        [Category("ContactItem")]
        public ContentAlignment BtnExIconAlign
        {
            set
            {
                this.ndBtnEx.ndIconImageAlign = value;
            }
            get
            {
                return this.ndBtnEx.ndIconImageAlign;
            }
        }

        /// <summary>
        /// Returns this control's own tooltip field, not any of the button tooltips exposed above.
        /// </summary>
        [Category("ContactItem")]
        public string ToolTip
        {
            get
            {
                return tooltip;
            }
        }

        /// <summary>
        /// This auto-property declares a new Text with its own backing field, so code holding the
        /// control as a Control or UserControl reaches the base Text instead. Reading it before any
        /// set gives null.
        /// </summary>
        [Category("ContactItem")]
        public string Text { get; set; }
        #endregion
        
        #region ContactItem Event
        /// <summary>
        /// Click events for the three buttons; each is null until a handler subscribes, so raising
        /// one needs a null check.
        /// </summary>
        public event EventHandler BtnDeleteClick;
        public event EventHandler BtnLabelClick;
        public event EventHandler BtnExClick;
        /// <summary>
        /// Shares its name with Control.TextChanged and hides it, so handlers attached through a
        /// base-type reference go to the inherited event, not this one.
        /// </summary>
        public event EventHandler TextChanged;
        #endregion
    }
}
