using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Windows.Controls;

namespace PriviZo.Functions.AddressBook
{
    public partial class ContactItem
    {
        private ndButton ndBtnDelete;
        private ndButton ndBtnLabel;
        private ndButton ndBtnEx;
        private TextBox txtValue;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// One row: the delete button, the label button (the field's label), the value and the
        /// extra button, in tlp_Container.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tlp_Container = new TableLayoutPanel();
            this.ndBtnDelete = new ndButton();
            this.ndBtnLabel = new ndButton();
            this.ndBtnEx = new ndButton();
            this.tlp_Container.SuspendLayout();
            this.SuspendLayout();
            this.tlp_Container.ColumnCount = 4;
            this.tlp_Container.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 24));
            this.tlp_Container.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 80));
            this.tlp_Container.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            this.tlp_Container.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 24));
            this.tlp_Container.RowCount = 1;
            this.tlp_Container.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
            this.tlp_Container.Dock = DockStyle.Fill;
            this.tlp_Container.Name = "tlp_Container";
            this.ndBtnDelete.Name = "ndBtnDelete";
            this.ndBtnDelete.ndText = "-";
            this.ndBtnLabel.Name = "ndBtnLabel";
            this.ndBtnEx.Name = "ndBtnEx";
            this.ndBtnEx.ndText = "+";
            foreach (ndButton button in new[] { this.ndBtnDelete, this.ndBtnLabel, this.ndBtnEx })
                button.Dock = DockStyle.Fill;
            this.tlp_Container.Controls.Add(this.ndBtnDelete, 0, 0);
            this.tlp_Container.Controls.Add(this.ndBtnLabel, 1, 0);
            this.tlp_Container.Controls.Add(this.ndBtnEx, 3, 0);
            this.Controls.Add(this.tlp_Container);
            this.Size = new Size(300, 26);
            this.tlp_Container.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// The value's editor in the row; the buttons' clicks and the edits become the item's events.
        /// </summary>
        private void InitControls()
        {
            this.txtValue = new TextBox { Dock = DockStyle.Fill, Name = "txtValue" };
            this.tlp_Container.Controls.Add(this.txtValue, 2, 0);
            this.ndBtnDelete.Click += (sender, e) => this.BtnDeleteClick?.Invoke(this, e);
            this.ndBtnLabel.Click += (sender, e) => this.BtnLabelClick?.Invoke(this, e);
            this.ndBtnEx.Click += (sender, e) => this.BtnExClick?.Invoke(this, e);
            this.txtValue.TextChanged += (sender, e) =>
            {
                this.Text = this.txtValue.Text;
                this.TextChanged?.Invoke(this, e);
            };
        }
    }
}
