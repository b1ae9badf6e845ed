/*
 * Builds a user control that pairs a picture box with a check box, a text box, a label and a
 * panel. Most properties pass straight through to a child control, so their values live there; the
 * colours and theme key are kept in this class's own fields. IsOnFocus and ThemeName can be read
 * but not set from outside. BeginEdit hands a state code to changeState, and a resize handler
 * queues a repaint.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Theme
{
    public partial class ndThemeItem : UserControl
    {
        #region Fields

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.PictureBox picImage;
        private System.Windows.Forms.TextBox txtLable;
        private System.Windows.Forms.Label lblLabel;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.CheckBox chkImage;
        protected System.Drawing.Image imgBackImage;

        /// <summary>
        /// Read from outside only through IsOnFocus, which has no setter, so only code in this
        /// class can change it.
        /// </summary>
        private bool isOnFocus;
        private System.Drawing.Color mouseEnterColor;
        private System.Drawing.Color selectColor;
        private int currentState;
        /// <summary>
        /// Exposed through the getter-only ThemeName, unlike themeKey, whose ThemeKey property also
        /// has a setter.
        /// </summary>
        private string themeName;
        private string themeKey;

        #endregion

        #region Events

        public event LabelEditEventHandler LabelEdited;
        public event PictureClickEventHandler PictureClick;
        public event CheckedChangedEventHandler CheckedChanged;

        #endregion

        #region Properties

        /// <summary>
        /// Picture border style
        /// </summary>
        public System.Windows.Forms.BorderStyle PicBorderStyle
        {
            // Both accessors go straight to the picture box, so no copy of the border style is
            // kept here; SizeMode and PictureImage work the same way.
            get
            {
                return this.picImage.BorderStyle;
            }
            set
            {
                this.picImage.BorderStyle = value;
            }
        }


        /// <summary>
        /// Picture size mode
        /// </summary>
        public System.Windows.Forms.PictureBoxSizeMode SizeMode
        {
            get
            {
                return this.picImage.SizeMode;
            }
            set
            {
                this.picImage.SizeMode = value;
            }
        }

        /// <summary>
        /// Mouse Enter Color
        /// </summary>
        public System.Drawing.Color MouseEnterColor
        {
            get
            {
                return this.mouseEnterColor;
            }
            // Only stores the colour; nothing in this setter repaints the control.
            set
            {
                this.mouseEnterColor = value;
            }
        }

        /// <summary>
        /// Selected Color 
        /// </summary>
        public Color SelectedColor
        {
            get
            {
                return this.selectColor;
            }

            set
            {
                this.selectColor = value;
            }
        }

        /// <summary>
        /// Current IsOnFocus
        /// </summary>
        public bool IsOnFocus
        {
            get
            {
                return this.isOnFocus;
            }
        }

        /// <summary>
        /// Picture Image
        /// </summary>
        public Image PictureImage
        {
            get
            {
                return this.picImage.Image;
            }

            set
            {
                this.picImage.Image = value;
            }
        }

        /// <summary>
        /// Checked
        /// </summary>
        public bool Checked
        {
            get
            {
                return this.chkImage.Checked;
            }

            // Forwards to the check box, so reading Checked returns whatever the check box holds,
            // including changes the user makes by clicking it.
            set
            {
                this.chkImage.Checked = value;
            }
        }

        /// <summary>
        /// Get theme name
        /// </summary>
        public string ThemeName
        {
            get
            {
                return this.themeName;
            }
        }

        /// <summary>
        /// Get theme key
        /// </summary>
        public string ThemeKey
        {
            get
            {
                return this.themeKey;
            }
            set
            {
                this.themeKey = value;
            }
        }

        #endregion

        #region Method


        public void BeginEdit()
        {
            // Passes IndexCode.Input to changeState as an int.
            changeState((int)(IndexCode.Input));
        }

        #endregion

        #region Delegate

        // 当修改了目标窗体大小时执行的操作。
        private void MainForm_Resize(object sender, EventArgs e)
        {
            // Invalidate only queues a repaint of the whole control rather than drawing at once,
            // so a burst of resize events ends in one redraw at the final size.
            this.Invalidate();  // 刷新绘图。
        }

        #endregion
    }
}
