/*
 * Gathers a diagnostic report about the PC, version strings read through FilePrivoder, a connected
 * phone and the application's files, and shows it read-only. The user can add a description and
 * contact details, then save the report as text or send it by SMTP mail. The constructor builds
 * the controls, localizes them through Language.GetString, and fills the diagnoseInfo field while
 * a loading window shows progress. btnSend_Click adds the user's entries to that same object,
 * serializes it to a temp file, attaches that file to a mail sent with a randomly picked sender
 * credential to a randomly picked recipient, and retries on failure. btnSave_Click writes only the
 * visible text, not the serialized object.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Net;
using System.Net.Mail;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using Microsoft.Win32;
using System.Threading;
using Microsoft.VisualBasic;

namespace Feedback
{
	/// <summary>
	/// SetInterface overwrites the placeholder captions set in InitializeComponent; cb1 and cb2
	/// keep their designer texts, and those texts are what BuildUserWriteInfo copies into LinkDate.
	/// </summary>
	public class SendForm : Form
	{
		private IContainer components;

		private TabControl tcqeBack;

		private TabPage tabPageDes;

		private TabPage tabPageLink;

		private GroupBox groupBox2;

		private TextBox txtCustomDate;

		private CheckBox cbCustomDate;

		private CheckBox cb2;

		private CheckBox cb1;

		private Label lblLinkDate;

		private RadioButton rbQq;

		private RadioButton rbEmail;

		private RadioButton rbPhNo;

		private Label lblLinkKind;

		private Label lblQQ;

		private TextBox txtEmail;

		private Label lblEmail;

		private TextBox txtPhNo;

		private Label lblPhNo;

		private TextBox txtQQ;

		private Label lblName;

		private TextBox txtName;

		private Button btnSave;

		private Button btnSend;

		private GroupBox groupBox3;

		private TextBox txt_diagnose;

		private LinkLabel llbl_ask;

		private Label lblHead;

		private PictureBox picHead;

		private Label lblDes;

		private TextBox txtWrite;

		/// <summary>
		/// Built once in InitializeMember and shared by the later handlers. btnSend_Click sets its
		/// UserWriteInfo and DiagnoseToBeSerialized writes it out, so a second send carries the
		/// latest user entries.
		/// </summary>
		private DiagnoseInfo diagnoseInfo;

		/// <summary>
		/// Sender address and password pairs, filled on the first call to GetNetworkCredential and
		/// kept for the form's lifetime, so each retry picks from the same list without rebuilding
		/// it.
		/// </summary>
		private List<KeyValuePair<string, string>> formUsrList = null;

		/// <summary>
		/// Recipient addresses, filled lazily by GetMailAddressTo in the same way.
		/// </summary>
		private List<string> toUsrList = null;

		/// <summary>
		/// Releases the component container only when disposing is true, that is, from an explicit
		/// Dispose and not the finalizer; child controls in Controls are disposed by the base
		/// class.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Each container is suspended before its properties are set, and the matching ResumeLayout
		/// and PerformLayout calls at the end keep controls from laying out once per property
		/// change. Controls anchored to the bottom keep their distance from the lower edge.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(SendForm));
			this.tcqeBack = new TabControl();
			this.tabPageDes = new TabPage();
			this.txtWrite = new TextBox();
			this.lblDes = new Label();
			this.tabPageLink = new TabPage();
			this.groupBox2 = new GroupBox();
			this.txtCustomDate = new TextBox();
			this.cbCustomDate = new CheckBox();
			this.cb2 = new CheckBox();
			this.cb1 = new CheckBox();
			this.lblLinkDate = new Label();
			this.rbQq = new RadioButton();
			this.rbEmail = new RadioButton();
			this.rbPhNo = new RadioButton();
			this.lblLinkKind = new Label();
			this.lblQQ = new Label();
			this.txtEmail = new TextBox();
			this.lblEmail = new Label();
			this.txtPhNo = new TextBox();
			this.lblPhNo = new Label();
			this.txtQQ = new TextBox();
			this.lblName = new Label();
			this.txtName = new TextBox();
			this.llbl_ask = new LinkLabel();
			this.btnSave = new Button();
			this.btnSend = new Button();
			this.groupBox3 = new GroupBox();
			this.txt_diagnose = new TextBox();
			this.lblHead = new Label();
			this.picHead = new PictureBox();
			this.tcqeBack.SuspendLayout();
			this.tabPageDes.SuspendLayout();
			this.tabPageLink.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.groupBox3.SuspendLayout();
			((ISupportInitialize)this.picHead).BeginInit();
			base.SuspendLayout();
			this.tcqeBack.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.tcqeBack.Controls.AddRange(new Control[]
			{
				this.tabPageDes,
				this.tabPageLink
			});
			this.tcqeBack.Location = new Point(12, 342);
			this.tcqeBack.Margin = new Padding(9);
			this.tcqeBack.Name = "tcqeBack";
			this.tcqeBack.Padding = new Point(8, 3);
			this.tcqeBack.SelectedIndex = 0;
			this.tcqeBack.Size = new Size(570, 229);
			this.tcqeBack.TabIndex = 7;
			this.tabPageDes.BackColor = SystemColors.Control;
			this.tabPageDes.Controls.Add(this.txtWrite);
			this.tabPageDes.Controls.Add(this.lblDes);
			this.tabPageDes.ForeColor = SystemColors.ActiveCaption;
			this.tabPageDes.Location = new Point(4, 21);
			this.tabPageDes.Margin = new Padding(0);
			this.tabPageDes.Name = "tabPageDes";
			this.tabPageDes.Padding = new Padding(9);
			this.tabPageDes.Size = new Size(562, 204);
			this.tabPageDes.TabIndex = 0;
			this.tabPageDes.Text = "#注释";
			this.txtWrite.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.txtWrite.Location = new Point(14, 30);
			this.txtWrite.Multiline = true;
			this.txtWrite.Name = "txtWrite";
			this.txtWrite.ScrollBars = ScrollBars.Both;
			this.txtWrite.Size = new Size(534, 162);
			this.txtWrite.TabIndex = 1;
			this.lblDes.AutoSize = true;
			this.lblDes.ForeColor = SystemColors.HotTrack;
			this.lblDes.Location = new Point(12, 12);
			this.lblDes.Margin = new Padding(3);
			this.lblDes.Name = "lblDes";
			this.lblDes.Size = new Size(383, 12);
			this.lblDes.TabIndex = 0;
			this.lblDes.Text = "#请描述碰到问题时您进行的所有操作，这有助于我们重现并解决问题！";
			this.tabPageLink.BackColor = SystemColors.Control;
			this.tabPageLink.Controls.Add(this.groupBox2);
			this.tabPageLink.Location = new Point(4, 21);
			this.tabPageLink.Margin = new Padding(0);
			this.tabPageLink.Name = "tabPageLink";
			this.tabPageLink.Padding = new Padding(9);
			this.tabPageLink.Size = new Size(562, 204);
			this.tabPageLink.TabIndex = 1;
			this.tabPageLink.Text = "#联系方式";
			this.groupBox2.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.groupBox2.Controls.Add(this.txtCustomDate);
			this.groupBox2.Controls.Add(this.cbCustomDate);
			this.groupBox2.Controls.Add(this.cb2);
			this.groupBox2.Controls.Add(this.cb1);
			this.groupBox2.Controls.Add(this.lblLinkDate);
			this.groupBox2.Controls.Add(this.rbQq);
			this.groupBox2.Controls.Add(this.rbEmail);
			this.groupBox2.Controls.Add(this.rbPhNo);
			this.groupBox2.Controls.Add(this.lblLinkKind);
			this.groupBox2.Controls.Add(this.lblQQ);
			this.groupBox2.Controls.Add(this.txtEmail);
			this.groupBox2.Controls.Add(this.lblEmail);
			this.groupBox2.Controls.Add(this.txtPhNo);
			this.groupBox2.Controls.Add(this.lblPhNo);
			this.groupBox2.Controls.Add(this.txtQQ);
			this.groupBox2.Controls.Add(this.lblName);
			this.groupBox2.Controls.Add(this.txtName);
			this.groupBox2.Location = new Point(12, 12);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new Size(538, 180);
			this.groupBox2.TabIndex = 2;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "#我们仅会在必要时与您联系以帮助您解决问题，并保证不会泄漏有关您的任何信息！ ";
			this.txtCustomDate.Location = new Point(370, 143);
			this.txtCustomDate.Name = "txtCustomDate";
			this.txtCustomDate.Size = new Size(140, 21);
			this.txtCustomDate.TabIndex = 34;
			this.txtCustomDate.TextChanged += new EventHandler(this.txtCustomDate_TextChanged);
			this.cbCustomDate.AutoSize = true;
			this.cbCustomDate.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, 134);
			this.cbCustomDate.Location = new Point(284, 145);
			this.cbCustomDate.Name = "cbCustomDate";
			this.cbCustomDate.Size = new Size(66, 16);
			this.cbCustomDate.TabIndex = 33;
			this.cbCustomDate.Text = "#自定义";
			this.cbCustomDate.UseVisualStyleBackColor = true;
			this.cb2.AutoSize = true;
			this.cb2.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, 134);
			this.cb2.Location = new Point(408, 116);
			this.cb2.Name = "cb2";
			this.cb2.Size = new Size(102, 16);
			this.cb2.TabIndex = 32;
			this.cb2.Text = "14：00~18：00";
			this.cb2.UseVisualStyleBackColor = true;
			this.cb1.AutoSize = true;
			this.cb1.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, 134);
			this.cb1.Location = new Point(284, 116);
			this.cb1.Name = "cb1";
			this.cb1.Size = new Size(96, 16);
			this.cb1.TabIndex = 31;
			this.cb1.Text = "9：00~12：00";
			this.cb1.UseVisualStyleBackColor = true;
			this.lblLinkDate.AutoSize = true;
			this.lblLinkDate.Location = new Point(265, 89);
			this.lblLinkDate.Name = "lblLinkDate";
			this.lblLinkDate.Size = new Size(251, 12);
			this.lblLinkDate.TabIndex = 30;
			this.lblLinkDate.Text = "#最佳联系时间  （注：在最佳时段与您联系）";
			this.rbQq.AutoSize = true;
			this.rbQq.Location = new Point(284, 57);
			this.rbQq.Name = "rbQq";
			this.rbQq.Size = new Size(41, 16);
			this.rbQq.TabIndex = 29;
			this.rbQq.Text = "#QQ";
			this.rbQq.UseVisualStyleBackColor = true;
			this.rbEmail.AutoSize = true;
			this.rbEmail.Checked = true;
			this.rbEmail.Location = new Point(439, 57);
			this.rbEmail.Name = "rbEmail";
			this.rbEmail.Size = new Size(77, 16);
			this.rbEmail.TabIndex = 28;
			this.rbEmail.TabStop = true;
			this.rbEmail.Text = "#电子邮件";
			this.rbEmail.UseVisualStyleBackColor = true;
			this.rbPhNo.AutoSize = true;
			this.rbPhNo.Location = new Point(350, 57);
			this.rbPhNo.Name = "rbPhNo";
			this.rbPhNo.Size = new Size(53, 16);
			this.rbPhNo.TabIndex = 27;
			this.rbPhNo.Text = "#电话";
			this.rbPhNo.UseVisualStyleBackColor = true;
			this.lblLinkKind.AutoSize = true;
			this.lblLinkKind.Location = new Point(265, 32);
			this.lblLinkKind.Name = "lblLinkKind";
			this.lblLinkKind.Size = new Size(131, 12);
			this.lblLinkKind.TabIndex = 26;
			this.lblLinkKind.Text = "#您乐于接受的联系方式";
			this.lblQQ.Location = new Point(10, 73);
			this.lblQQ.Name = "lblQQ";
			this.lblQQ.Size = new Size(66, 12);
			this.lblQQ.TabIndex = 25;
			this.lblQQ.Text = "#QQ:";
			this.lblQQ.TextAlign = ContentAlignment.MiddleRight;
			this.txtEmail.Location = new Point(82, 141);
			this.txtEmail.Name = "txtEmail";
			this.txtEmail.Size = new Size(157, 21);
			this.txtEmail.TabIndex = 24;
			this.lblEmail.Location = new Point(10, 145);
			this.lblEmail.Name = "lblEmail";
			this.lblEmail.Size = new Size(66, 12);
			this.lblEmail.TabIndex = 23;
			this.lblEmail.Text = "#电子邮件:";
			this.lblEmail.TextAlign = ContentAlignment.MiddleRight;
			this.txtPhNo.Location = new Point(82, 104);
			this.txtPhNo.Name = "txtPhNo";
			this.txtPhNo.Size = new Size(157, 21);
			this.txtPhNo.TabIndex = 22;
			this.lblPhNo.Location = new Point(10, 108);
			this.lblPhNo.Name = "lblPhNo";
			this.lblPhNo.Size = new Size(66, 12);
			this.lblPhNo.TabIndex = 21;
			this.lblPhNo.Text = "#电话:";
			this.lblPhNo.TextAlign = ContentAlignment.MiddleRight;
			this.txtQQ.Location = new Point(82, 69);
			this.txtQQ.Name = "txtQQ";
			this.txtQQ.Size = new Size(157, 21);
			this.txtQQ.TabIndex = 20;
			this.lblName.Location = new Point(10, 36);
			this.lblName.Name = "lblName";
			this.lblName.Size = new Size(66, 12);
			this.lblName.TabIndex = 19;
			this.lblName.Text = "#称呼:";
			this.lblName.TextAlign = ContentAlignment.MiddleRight;
			this.txtName.Location = new Point(82, 32);
			this.txtName.Name = "txtName";
			this.txtName.Size = new Size(157, 21);
			this.txtName.TabIndex = 18;
			this.llbl_ask.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.llbl_ask.LinkArea = new LinkArea(17, 20);
			this.llbl_ask.Location = new Point(12, 588);
			this.llbl_ask.Name = "llbl_ask";
			this.llbl_ask.Size = new Size(360, 19);
			this.llbl_ask.TabIndex = 4;
			this.llbl_ask.TabStop = true;
			this.llbl_ask.Text = "#到ZX手机学堂找答案或发求助帖 http://helps.example";
			this.llbl_ask.UseCompatibleTextRendering = true;
			this.llbl_ask.LinkClicked += new LinkLabelLinkClickedEventHandler(this.llbl_ask_LinkClicked);
			this.btnSave.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.btnSave.Location = new Point(378, 583);
			this.btnSave.Name = "btnSave";
			this.btnSave.Size = new Size(95, 23);
			this.btnSave.TabIndex = 5;
			this.btnSave.Text = "#保存到本地(&S)";
			this.btnSave.UseVisualStyleBackColor = true;
			this.btnSave.Click += new EventHandler(this.btnSave_Click);
			this.btnSend.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.btnSend.Location = new Point(479, 583);
			this.btnSend.Name = "btnSend";
			this.btnSend.Size = new Size(103, 23);
			this.btnSend.TabIndex = 6;
			this.btnSend.Text = "#发送给ZX(&T)";
			this.btnSend.UseVisualStyleBackColor = true;
			this.btnSend.Click += new EventHandler(this.btnSend_Click);
			this.groupBox3.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.groupBox3.Controls.Add(this.txt_diagnose);
			this.groupBox3.Location = new Point(12, 90);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Padding = new Padding(9);
			this.groupBox3.Size = new Size(570, 240);
			this.groupBox3.TabIndex = 0;
			this.groupBox3.TabStop = false;
			this.groupBox3.Text = "#诊断报告";
			this.txt_diagnose.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.txt_diagnose.Location = new Point(18, 23);
			this.txt_diagnose.Margin = new Padding(9, 0, 9, 0);
			this.txt_diagnose.Multiline = true;
			this.txt_diagnose.Name = "txt_diagnose";
			this.txt_diagnose.ReadOnly = true;
			this.txt_diagnose.ScrollBars = ScrollBars.Both;
			this.txt_diagnose.Size = new Size(534, 208);
			this.txt_diagnose.TabIndex = 0;
			this.txt_diagnose.TabStop = false;
			this.txt_diagnose.WordWrap = false;
			this.lblHead.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.lblHead.BackColor = Color.Transparent;
			this.lblHead.Font = new Font("宋体", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 134);
			this.lblHead.ImageAlign = ContentAlignment.MiddleLeft;
			this.lblHead.Location = new Point(105, 12);
			this.lblHead.Margin = new Padding(0);
			this.lblHead.Name = "lblHead";
			this.lblHead.Size = new Size(477, 72);
			this.lblHead.TabIndex = 0;
			this.lblHead.Text = "#    此诊断工具能够帮助您对手机助手进行问题诊断！您也可以使用此工具将您的建议或意见反馈给我们！这些诊断报告将有助于我们更好的改进手机助手！非常谢谢您对ZX手机助手的支持！";
			this.lblHead.TextAlign = ContentAlignment.MiddleLeft;
			this.picHead.BackColor = Color.Transparent;
			this.picHead.Image = Properties.Resources.img_information;
			this.picHead.InitialImage = null;
			this.picHead.Location = new Point(12, 12);
			this.picHead.Name = "picHead";
			this.picHead.Size = new Size(90, 72);
			this.picHead.SizeMode = PictureBoxSizeMode.Zoom;
			this.picHead.TabIndex = 21;
			this.picHead.TabStop = false;
			base.AutoScaleDimensions = new SizeF(6f, 12f);
			base.AutoScaleMode = AutoScaleMode.Font;
			this.BackColor = SystemColors.Control;
			base.ClientSize = new Size(594, 618);
			base.Controls.Add(this.btnSend);
			base.Controls.Add(this.btnSave);
			base.Controls.Add(this.llbl_ask);
			base.Controls.Add(this.lblHead);
			base.Controls.Add(this.picHead);
			base.Controls.Add(this.groupBox3);
			base.Controls.Add(this.tcqeBack);
			base.FormBorderStyle = FormBorderStyle.FixedSingle;
			base.Icon = (Icon)componentResourceManager.GetObject("$this.Icon");
			base.MaximizeBox = false;
			base.Name = "SendForm";
			base.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "#诊断中心";
			this.tcqeBack.ResumeLayout(false);
			this.tabPageDes.ResumeLayout(false);
			this.tabPageDes.PerformLayout();
			this.tabPageLink.ResumeLayout(false);
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.groupBox3.ResumeLayout(false);
			this.groupBox3.PerformLayout();
			((ISupportInitialize)this.picHead).EndInit();
			base.ResumeLayout(false);
		}

		public SendForm()
		{
			this.InitializeComponent();
			// InitializeComponent has to run first, because InitializeMember and SetInterface read
			// and write the controls it creates.
			this.InitializeMember();
		}

		/// <summary>
		/// Runs the whole collection synchronously inside the constructor, so the form appears only
		/// after it ends; the progress values 10, 40, 60, 90 and 100 out of 100 mark the stages
		/// below.
		/// </summary>
		private void InitializeMember()
		{
			this.SetInterface();
			LoadingForm loadingForm = new LoadingForm();
			loadingForm.Text = "ZX手机助手";
			loadingForm.Show();
			loadingForm.StatusText(Language.GetString("Message.Loading.Status1"), 10, 100);
			// Setting ActiveControl here gives the description box the focus when the form is
			// first shown.
			this.ActiveControl = this.txtWrite;
			// diagnoseInfo must exist before the Build calls below, which all write into it.
			this.diagnoseInfo = new DiagnoseInfo();
			this.diagnoseInfo.PhoneKind = FuncUtils.PhoneKind;
			this.diagnoseInfo.Date = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
			RegistryKey localMachine = Registry.LocalMachine;
			// OpenSubKey returns null when the key is absent; GetValue then throws, and the empty
			// catch leaves PcOS unset. A missing value gives an empty part: a product name with no
			// CSDVersion yields the name followed by two spaces.
			RegistryKey registryKey = localMachine.OpenSubKey("Software\\Microsoft\\Windows NT\\CurrentVersion");
			try
			{
				object productName = registryKey.GetValue("ProductName");
				object servicePack = registryKey.GetValue("CSDVersion");
				string productText = "";
				string servicePackText = "";
				if (productName != null)
				{
					productText = productName.ToString();
				}
				if (servicePack != null)
				{
					servicePackText = servicePack.ToString();
				}
				this.diagnoseInfo.PcOS = productText + "  " + servicePackText;
			}
			catch
			{
			}
			localMachine = Registry.LocalMachine;
			// If the Version value is absent, the call throws into the empty catch and IeEdition
			// stays unset; an absent Build gives text that ends in " Build:".
			registryKey = localMachine.OpenSubKey("Software\\Microsoft\\Internet Explorer");
			try
			{
				object version = registryKey.GetValue("Version").ToString();
				object build = registryKey.GetValue("Build");
				string versionText = "";
				string buildText = "";
				if (version != null)
				{
					versionText = version.ToString();
				}
				if (build != null)
				{
					buildText = build.ToString();
				}
				this.diagnoseInfo.IeEdition = versionText + " Build:" + buildText;
			}
			catch
			{
			}
			// MEMORY_INFO is filled in place through the ref parameter. Total memory is shown in
			// GB and available memory in MB, both with two decimals: 8589934592 bytes total gives
			// 8.00GB, and 2147483648 available gives 2048.00MB.
			MEMORY_INFO memoryInfo = default(MEMORY_INFO);
			FuncUtils.GetMemoryStatus(ref memoryInfo);
			this.diagnoseInfo.PcTotalPhys = (memoryInfo.dwTotalPhys / 1024.0 / 1024.0 / 1024.0).ToString("0.00") + "GB";
			this.diagnoseInfo.PcAvailPhys = (memoryInfo.dwAvailPhys / 1024.0 / 1024.0).ToString("0.00") + "MB";
			loadingForm.StatusText(Language.GetString("Message.Loading.Status2"), 40, 100);
			this.diagnoseInfo.NdInstallVersion = this.GetNdInstallVersion();
			this.diagnoseInfo.NdUpdateVersion = this.GetNdUpdateVersion();
			// Exception data and phone data both come from files in a temp folder chosen by
			// FuncUtils.PhoneKind. For PhoneKind.Default neither path is set, and both steps add
			// nothing.
			this.BuildExcepInstance(this.diagnoseInfo);
			this.BuildPhoneInfo(this.diagnoseInfo);
			loadingForm.StatusText(Language.GetString("Message.Loading.Status3"), 60, 100);
			this.BuildFileHashCode(this.diagnoseInfo);
			loadingForm.StatusText(Language.GetString("Message.Loading.Status4"), 90, 100);
			// The report text is head, then DiagnoseInfo.ToString(), then tail; btnSave_Click
			// writes this same text to disk.
			string head = Language.GetString("Message.DiagnoseInfo.head");
			string tail = Language.GetString("Message.DiagnoseInfo.Tail");
			this.txt_diagnose.Text = head;
			this.txt_diagnose.Text += this.diagnoseInfo.ToString();
			this.txt_diagnose.Text += tail;
			loadingForm.StatusText(Language.GetString("Message.Loading.Status5"), 100, 100);
			// DateAndTime.Timer counts seconds since midnight (a day is added where it passes
			// midnight). The loop keeps the finished loading window visible for about 0.2 s while
			// still pumping messages, so the form stays responsive before it closes.
			double start = DateAndTime.Timer;
			do
			{
				Application.DoEvents();
				Thread.Sleep(50);
			}
			while ((DateAndTime.Timer - start + 86400.0) % 86400.0 <= 0.2);
			loadingForm.Close();
		}

		/// <summary>
		/// Replaces the designer captions with Language strings. The header text and image depend
		/// on whether a phone kind is known: Default gets the information image, and any other kind
		/// gets the question image.
		/// </summary>
		private void SetInterface()
		{
			this.txt_diagnose.Font = new Font(Language.GetString("Font.FamilyName"), 9f);
			this.Text = Language.GetString("Form.Title.Diagnose");
			if (FuncUtils.PhoneKind == PhoneKind.Default)
			{
				this.lblHead.Text = Language.GetString("Label.Head.Default");
				this.picHead.Image = Properties.Resources.img_information;
			}
			else
			{
				this.lblHead.Text = Language.GetString("Label.Head.Error");
				this.picHead.Image = Properties.Resources.img_question;
			}
			this.groupBox3.Text = Language.GetString("GroupBox.DiagnoseInfo");
			this.tabPageDes.Text = Language.GetString("TabPage.Description");
			this.lblDes.Text = Language.GetString("Label.Description");
			this.tabPageLink.Text = Language.GetString("TabPage.Link");
			this.groupBox2.Text = Language.GetString("GroupBox.Link");
			this.lblName.Text = Language.GetString("Label.Link.Name");
			this.lblQQ.Text = Language.GetString("Label.Link.QQ");
			this.lblPhNo.Text = Language.GetString("Label.Link.PhNo");
			this.lblEmail.Text = Language.GetString("Label.Link.Email");
			this.lblLinkKind.Text = Language.GetString("Label.Link.LinkKind");
			this.rbQq.Text = Language.GetString("RadioButton.QQ");
			this.rbPhNo.Text = Language.GetString("RadioButton.PhNo");
			this.rbEmail.Text = Language.GetString("RadioButton.Email");
			this.lblLinkDate.Text = Language.GetString("Label.Link.LinkDate");
			this.cbCustomDate.Text = Language.GetString("CheckBox.Custom");
			this.llbl_ask.Text = Language.GetString("LinkLabel.Ask");
			// When the localized text contains the address, the link area covers just its 20
			// characters; for example, an address starting at index 9 gives LinkArea(9, 20).
			// Otherwise the whole text acts as the link. A click opens the fixed address either
			// way.
			if (this.llbl_ask.Text.IndexOf("http://helps.example") >= 0)
			{
				this.llbl_ask.LinkArea = new LinkArea(this.llbl_ask.Text.IndexOf("http://helps.example"), 20);
			}
			else
			{
				this.llbl_ask.LinkArea = new LinkArea(0, this.llbl_ask.Text.Length);
			}
			this.btnSave.Text = Language.GetString("Button.Save");
			this.btnSend.Text = Language.GetString("Button.Send");
		}

		/// <summary>
		/// Walks the application folder depth-first with an explicit stack and records each file's
		/// MD5, as Base64 keyed by full path, in diagnoseInfo.FileHashCode. The "." entry holds the
		/// root itself. A file that cannot be opened or read is recorded as -1, and the walk goes
		/// on.
		/// </summary>
		private void BuildFileHashCode(DiagnoseInfo diagnoseInfo)
		{
			string root = string.Empty;
			switch (FuncUtils.PhoneKind)
			{
			case PhoneKind.iPhone:
				root = Folder.AppFolder;
				break;
			case PhoneKind.Wm:
				root = Folder.AppFolder;
				break;
			default:
				root = Folder.AppFolder;
				break;
			}
			if (!string.IsNullOrEmpty(root))
			{
				Dictionary<string, string> dictionary = new Dictionary<string, string>();
				Stack stack = new Stack();
				stack.Push(root);
				dictionary.Add(".", root);
				// The cap counts the "." entry, so at most 500 files are hashed. The inner break
				// fires when the count reaches 501, and the outer test then ends the walk even
				// with folders left on the stack.
				while (stack.Count > 0 && dictionary.Count <= 500)
				{
					string folder = stack.Pop().ToString();
					// Only the file reads are guarded; an exception from the listing calls here
					// and below leaves this method.
					string[] files = Directory.GetFiles(folder);
					foreach (string file in files)
					{
						try
						{
							using (FileStream fileStream = new FileStream(file, FileMode.Open, FileAccess.Read))
							{
								// ComputeHash reads the stream to its end; the 16-byte MD5 becomes
								// a 24-character Base64 string.
								MD5CryptoServiceProvider md5 = new MD5CryptoServiceProvider();
								byte[] hash = md5.ComputeHash(fileStream);
								dictionary.Add(file, Convert.ToBase64String(hash));
							}
						}
						catch
						{
							dictionary.Add(file, "-1");
						}
						if (dictionary.Count > 500)
						{
							break;
						}
					}
					string[] directories = Directory.GetDirectories(folder);
					foreach (string directory in directories)
					{
						// Skips the html folder directly under Folder.AppFolder. The test is an
						// exact, case-sensitive string match on the full path.
						if (!directory.Equals(Folder.AppFolder + "html"))
						{
							stack.Push(directory);
						}
					}
				}
				// Assigned only when a root was found.
				diagnoseInfo.FileHashCode = dictionary;
			}
		}

		/// <summary>
		/// For a known phone kind, only the matching provider is asked. For Default the iPhone
		/// provider is tried first, and the Wm one is asked only when that result equals
		/// string.Empty, so a null result is kept.
		/// </summary>
		private string GetNdUpdateVersion()
		{
			string result = string.Empty;
			switch (FuncUtils.PhoneKind)
			{
			case PhoneKind.iPhone:
				result = FilePrivoder.GetNdIpUpdateVersion();
				break;
			case PhoneKind.Wm:
				result = FilePrivoder.GetNdWMUpdateVersion();
				break;
			case PhoneKind.Default:
				if ((result = FilePrivoder.GetNdIpUpdateVersion()) == string.Empty)
				{
					result = FilePrivoder.GetNdWMUpdateVersion();
				}
				break;
			}
			return result;
		}

		/// <summary>
		/// Returns an empty string for PhoneKind.Default, where no provider is asked.
		/// </summary>
		private string GetNdInstallVersion()
		{
			string result = string.Empty;
			switch (FuncUtils.PhoneKind)
			{
			case PhoneKind.iPhone:
				result = FilePrivoder.GetNdIpInstallVersion();
				break;
			case PhoneKind.Wm:
				result = FilePrivoder.GetNdIpInstallVersion();
				break;
			case PhoneKind.Default:
				break;
			}
			return result;
		}

		/// <summary>
		/// The iPhone data file is looked for in Folder.TempFolder and the Wm file in the system
		/// temp path; any other kind leaves the path empty, and nothing is read. A deserialization
		/// or column error is shown in a message box, and construction continues.
		/// </summary>
		private void BuildPhoneInfo(DiagnoseInfo diagnoseInfo)
		{
			string dataFile = string.Empty;
			switch (FuncUtils.PhoneKind)
			{
			case PhoneKind.iPhone:
				dataFile = Path.Combine(Folder.TempFolder, FeadbackConst.DiagnosticName);
				break;
			case PhoneKind.Wm:
				dataFile = Path.Combine(Path.GetTempPath(), FeadbackConst.DiagnosticName);
				break;
			}
			if (!string.IsNullOrEmpty(dataFile) && File.Exists(dataFile))
			{
				try
				{
					DataTable data = Common.Deserialize<DataTable>(dataFile);
					this.BuildPhoneInfoByData(data, diagnoseInfo);
				}
				catch (Exception ex)
				{
					MessageBox.Show(ex.Message);
				}
			}
		}

		/// <summary>
		/// Dispatches on the same PhoneKind that chose the file, so the table is read with the
		/// columns expected for that kind.
		/// </summary>
		private void BuildPhoneInfoByData(DataTable data, DiagnoseInfo diagnoseInfo)
		{
			if (data != null && diagnoseInfo != null)
			{
				switch (FuncUtils.PhoneKind)
				{
				case PhoneKind.iPhone:
					this.BuildIPhoneInfo(data, diagnoseInfo);
					break;
				case PhoneKind.Wm:
					this.BuildWMInfo(data, diagnoseInfo);
					break;
				}
			}
		}

		/// <summary>
		/// Uses only the first row; a table with no rows leaves PhoneInfo untouched.
		/// Convert.ToString turns a DBNull cell into an empty string.
		/// </summary>
		private void BuildIPhoneInfo(DataTable data, DiagnoseInfo diagnoseInfo)
		{
			if (data != null && diagnoseInfo != null && data.Rows.Count > 0)
			{
				DataRow dataRow = data.Rows[0];
				IPhoneInfo phoneInfo = new IPhoneInfo();
				// PhoneInfo is attached before the columns are read, so if a column is missing the
				// exception leaves a partly filled object in the report.
				diagnoseInfo.PhoneInfo = phoneInfo;
				phoneInfo.PhoneSerial = Convert.ToString(dataRow["Serial"]);
				phoneInfo.FirmwareVersion = Convert.ToString(dataRow["Version"]);
				phoneInfo.DaemonVersion = Convert.ToString(dataRow["Daemon"]);
				phoneInfo.SysInfo = Convert.ToString(dataRow["sysinfo"]);
			}
		}

		/// <summary>
		/// Same shape as BuildIPhoneInfo, with the Version column going to WMVersion and the model
		/// column to Trademark.
		/// </summary>
		private void BuildWMInfo(DataTable data, DiagnoseInfo diagnoseInfo)
		{
			if (data != null && diagnoseInfo != null && data.Rows.Count > 0)
			{
				DataRow dataRow = data.Rows[0];
				WmPhoneInfo phoneInfo = new WmPhoneInfo();
				diagnoseInfo.PhoneInfo = phoneInfo;
				phoneInfo.PhoneSerial = Convert.ToString(dataRow["Serial"]);
				phoneInfo.WMVersion = Convert.ToString(dataRow["Version"]);
				phoneInfo.DaemonVersion = Convert.ToString(dataRow["Daemon"]);
				phoneInfo.Trademark = Convert.ToString(dataRow["model"]);
			}
		}

		/// <summary>
		/// A stored exception is attached to the report when its file exists and deserializes to a
		/// non-null value; a read error is shown, and the report goes on without it.
		/// </summary>
		private void BuildExcepInstance(DiagnoseInfo diagnoseInfo)
		{
			string exceptionFileName = this.GetExceptionFileName();
			// File.Exists returns false for the empty name that GetExceptionFileName gives for
			// PhoneKind.Default.
			if (File.Exists(exceptionFileName))
			{
				try
				{
					Exception ex = Common.Deserialize<Exception>(exceptionFileName);
					if (ex != null)
					{
						diagnoseInfo.ExcepInstance = ex;
					}
				}
				catch (Exception ex)
				{
					MessageBox.Show(ex.Message);
				}
			}
		}

		private string GetExceptionFileName()
		{
			string result = string.Empty;
			switch (FuncUtils.PhoneKind)
			{
			case PhoneKind.iPhone:
				result = Path.Combine(Folder.TempFolder, FeadbackConst.ExceptionFileName);
				break;
			case PhoneKind.Wm:
				result = Path.Combine(Path.GetTempPath(), FeadbackConst.ExceptionFileName);
				break;
			}
			return result;
		}

		/// <summary>
		/// Copies the form fields as typed, with no trimming or validation. The radio buttons share
		/// groupBox2, so only one is checked at a time; rbEmail starts checked, so LinkKind is
		/// Email unless the user picks another.
		/// </summary>
		private UserWriteInfo BuildUserWriteInfo()
		{
			UserWriteInfo userWriteInfo = new UserWriteInfo();
			userWriteInfo.UserName = this.txtName.Text;
			userWriteInfo.PhNo = this.txtPhNo.Text;
			userWriteInfo.QQ = this.txtQQ.Text;
			userWriteInfo.Email = this.txtEmail.Text;
			userWriteInfo.Remark = this.txtWrite.Text;
			if (this.rbPhNo.Checked)
			{
				userWriteInfo.LinkKind = UserLinkKind.Phone;
			}
			else if (this.rbQq.Checked)
			{
				userWriteInfo.LinkKind = UserLinkKind.QQ;
			}
			else if (this.rbEmail.Checked)
			{
				userWriteInfo.LinkKind = UserLinkKind.Email;
			}
			// The chosen time slots are joined with "或". For example, cb1 checked plus a custom
			// linkDate of "周末" gives "9：00~12：00或周末".
			string linkDate = string.Empty;
			if (this.cb1.Checked)
			{
				linkDate += this.cb1.Text;
			}
			if (this.cb2.Checked)
			{
				if (!string.IsNullOrEmpty(linkDate))
				{
					linkDate += "或";
				}
				linkDate += this.cb2.Text;
			}
			// The custom text is added only while cbCustomDate is checked.
			// txtCustomDate_TextChanged keeps that box in step with the text, but the user can
			// still toggle it by hand.
			if (this.cbCustomDate.Checked)
			{
				if (!string.IsNullOrEmpty(linkDate))
				{
					linkDate += "或";
				}
				linkDate += this.txtCustomDate.Text;
			}
			userWriteInfo.LinkDate = linkDate;
			return userWriteInfo;
		}

		/// <summary>
		/// Writes the current diagnoseInfo to a new file in the temp folder and returns its path,
		/// or an empty string if serialization fails. Names have the form
		/// Diagnose_&lt;PhoneKind&gt;_yyyyMMdd_&lt;32 hex digits&gt;.ndr; the Guid in N format
		/// keeps them apart, so each call, retries included, leaves its own file.
		/// </summary>
		private string DiagnoseToBeSerialized()
		{
			string day = DateTime.Now.ToString("yyyyMMdd");
			// Trimming backslashes and then adding exactly one keeps a single separator whether or
			// not the temp path ends in one.
			string path = Path.GetTempPath().Trim(new char[]
			{
				'\\'
			}) + "\\" + string.Format("Diagnose_{0}_{1}_{2}.ndr", FuncUtils.PhoneKind, day, Guid.NewGuid().ToString("N"));
			string result;
			try
			{
				Common.Serialize<DiagnoseInfo>(path, this.diagnoseInfo);
				result = path;
			}
			catch
			{
				result = string.Empty;
			}
			return result;
		}

		/// <summary>
		/// Fills the list with the ten fixed recipients on first use, then returns one chosen
		/// uniformly; Random.Next(10) gives an index from 0 to 9.
		/// </summary>
		private string GetMailAddressTo()
		{
			if (this.toUsrList == null)
			{
				this.toUsrList = new List<string>();
			}
			if (this.toUsrList.Count == 0)
			{
				this.toUsrList.Add("fbinbox001@mail.example");
				this.toUsrList.Add("fbinbox002@mail.example");
				this.toUsrList.Add("fbinbox003@mail.example");
				this.toUsrList.Add("fbinbox004@mail.example");
				this.toUsrList.Add("fbinbox005@mail.example");
				this.toUsrList.Add("fbinbox006@mail.example");
				this.toUsrList.Add("fbinbox007@mail.example");
				this.toUsrList.Add("fbinbox008@mail.example");
				this.toUsrList.Add("fbinbox009@mail.example");
				this.toUsrList.Add("fbinbox010@mail.example");
			}
			Random random = new Random();
			int index = random.Next(this.toUsrList.Count);
			return this.toUsrList[index];
		}

		/// <summary>
		/// Returns the user name and password of one pair picked at random from the 99 pairs, which
		/// are built on first use. The callers also use that user name as the From address, so
		/// sender and login always match.
		/// </summary>
		private NetworkCredential GetNetworkCredential()
		{
			if (this.formUsrList == null)
			{
				this.formUsrList = new List<KeyValuePair<string, string>>();
			}
			if (this.formUsrList.Count == 0)
			{
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender001@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender002@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender003@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender004@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender005@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender006@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender007@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender008@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender009@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender010@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender011@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender012@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender013@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender014@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender015@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender016@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender017@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender018@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender019@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender020@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender021@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender022@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender023@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender024@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender025@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender026@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender027@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender028@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender029@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender030@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender031@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender032@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender033@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender034@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender035@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender036@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender037@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender038@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender039@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender040@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender041@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender042@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender043@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender044@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender045@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender046@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender047@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender048@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender049@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender050@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender051@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender052@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender053@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender054@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender055@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender056@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender057@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender058@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender059@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender060@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender061@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender062@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender063@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender064@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender065@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender066@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender067@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender068@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender069@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender070@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender071@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender072@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender073@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender074@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender075@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender076@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender077@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender079@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender080@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender081@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender082@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender083@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender084@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender085@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender086@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender087@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender088@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender089@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender090@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender091@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender092@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender093@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender094@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender095@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender096@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender097@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender098@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender099@mail.example", "PASSWORD_PLACEHOLDER"));
				this.formUsrList.Add(new KeyValuePair<string, string>("fbsender100@mail.example", "PASSWORD_PLACEHOLDER"));
			}
			Random random = new Random();
			int index = random.Next(this.formUsrList.Count);
			string key = this.formUsrList[index].Key;
			string value = this.formUsrList[index].Value;
			return new NetworkCredential(key, value);
		}

		/// <summary>
		/// Checks for a missing description or contact and asks whether to send anyway; on No it
		/// moves to the tab and box that need input. Otherwise it sends synchronously on the UI
		/// thread, with the form disabled and a wait window showing the outcome.
		/// </summary>
		private void btnSend_Click(object sender, EventArgs e)
		{
			string prompt = string.Empty;
			// missing works as a set of bit flags: 1 means the description is missing, 2 means every
			// contact field is missing, and 3 means both.
			int missing = 0;
			// The prompt is the head text, then each missing part's text preceded by two spaces,
			// then the tail text.
			prompt = Language.GetString("Message.LostInfoHead");
			if (this.txtWrite.Text.Length == 0)
			{
				missing++;
				prompt = prompt + "  " + Language.GetString("Message.LostInfoDescription");
			}
			// The contact counts as missing only when txtEmail, txtPhNo and txtQQ are all empty;
			// txtName is not checked.
			if (this.txtEmail.Text.Length == 0 && this.txtPhNo.Text.Length == 0 && this.txtQQ.Text.Length == 0)
			{
				missing += 2;
				prompt = prompt + "  " + Language.GetString("Message.LostInfoLink");
			}
			prompt += Language.GetString("Message.LostInfoTail");
			// When missing is 0 there is no prompt. Answering Yes also sends, even with missing
			// fields.
			if (missing != 0 && MessageBox.Show(prompt, Language.GetString("Message.Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.No)
			{
				// The description comes first: with both missing (3) the user goes to the
				// description tab, index 0; with only the contact missing (2) the user goes to the
				// contact tab, index 1.
				if (missing == 1 || missing == 3)
				{
					this.tcqeBack.SelectedIndex = 0;
					this.txtWrite.Focus();
				}
				else if (missing == 2)
				{
					this.tcqeBack.SelectedIndex = 1;
					this.txtEmail.Focus();
				}
			}
			else
			{
				WaitForm waitForm = new WaitForm();
				waitForm.Show(this);
				waitForm.Text = Language.GetString("Form.Title.Sending");
				waitForm.StatusText = Language.GetString("Label.Status.Sending");
				waitForm.CloseButton = false;
				// Disabling the form blocks input during the send. The finally block re-enables it
				// and lets the wait window be closed, whether the send succeeded or not.
				base.Enabled = false;
				// The mail host is a setting (appSettings SmtpHost, SmtpPort); the code's host is the default.
				string host = ConfigurationManager.AppSettings["SmtpHost"] ?? "smtp.sina.com";
				SmtpClient smtpClient = new SmtpClient(host, int.Parse(ConfigurationManager.AppSettings["SmtpPort"] ?? "25"));
				try
				{
					// The user's entries are stored in diagnoseInfo before the message is built,
					// because BuildMailMessage serializes that object.
					this.diagnoseInfo.UserWriteInfo = this.BuildUserWriteInfo();
					NetworkCredential networkCredential = this.GetNetworkCredential();
					string userName = networkCredential.UserName;
					string mailAddressTo = this.GetMailAddressTo();
					using (MailMessage mailMessage = this.BuildMailMessage(userName, mailAddressTo))
					{
						// Timeout is in milliseconds, so each Send can wait 10 s; the setting
						// stays on this client for the retries in DoRestSend.
						smtpClient.Timeout = 10000;
						smtpClient.Credentials = networkCredential;
						smtpClient.Send(mailMessage);
					}
					waitForm.Text = Language.GetString("Form.Title.Sendsuccess");
					waitForm.StatusText = Language.GetString("Label.Status.Success");
					// Disabling btnSend after a success keeps the same report from being mailed
					// twice; Save stays available.
					this.btnSend.Enabled = false;
				}
				catch (Exception ex)
				{
					// Any failure, including one while the message is being built, starts up to 20
					// more attempts with new random sender and recipient picks. If all of them
					// fail, the first error's message is the one shown.
					int restSendCount = 20;
					if (!this.DoRestSend(smtpClient, ref restSendCount))
					{
						waitForm.Text = Language.GetString("Form.Title.SendFailed");
						waitForm.StatusText = Language.GetString("Label.Status.Failed") + ex.Message;
					}
					else
					{
						waitForm.Text = Language.GetString("Form.Title.Sendsuccess");
						waitForm.StatusText = Language.GetString("Label.Status.Success");
						this.btnSend.Enabled = false;
					}
				}
				finally
				{
					smtpClient.Dispose();
					waitForm.CloseButton = true;
					base.Enabled = true;
				}
			}
		}

		/// <summary>
		/// Recursive retry: the counter is decremented before each attempt, and a failure recurses
		/// while the counter is still positive. Starting from 20, the attempts leave 19, 18, … down
		/// to 0, so exactly 20 more sends are tried before false is returned. The first success
		/// returns true back up the chain, and a null client returns false without trying.
		/// </summary>
		private bool DoRestSend(SmtpClient client, ref int restSendCount)
		{
			bool result = false;
			if (client != null)
			{
				try
				{
					restSendCount--;
					NetworkCredential networkCredential = this.GetNetworkCredential();
					string userName = networkCredential.UserName;
					string mailAddressTo = this.GetMailAddressTo();
					using (MailMessage mailMessage = this.BuildMailMessage(userName, mailAddressTo))
					{
						client.Credentials = networkCredential;
						client.Send(mailMessage);
					}
					result = true;
				}
				catch (Exception)
				{
					if (restSendCount > 0)
					{
						result = this.DoRestSend(client, ref restSendCount);
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Builds a message with a fixed subject and body and attaches a freshly serialized report.
		/// MailAddress throws on a malformed address. If serialization failed, the empty path makes
		/// the Attachment constructor throw, and the callers treat that as a failed send.
		/// </summary>
		private MailMessage BuildMailMessage(string strFrom, string strTo)
		{
			MailAddress from = new MailAddress(strFrom);
			MailAddress to = new MailAddress(strTo);
			MailMessage mailMessage = new MailMessage(from, to);
			mailMessage.Subject = "ZX诊断报告";
			mailMessage.Body = "这是ZX用户提供的诊断报告。";
			mailMessage.IsBodyHtml = true;
			// Encoding.Default is the system's default code page on .NET Framework, so subject and
			// body are encoded according to the sending machine's settings.
			mailMessage.SubjectEncoding = Encoding.Default;
			mailMessage.BodyEncoding = Encoding.Default;
			// Disposing the MailMessage in the callers' using blocks also disposes this attachment
			// and closes its file; the file itself stays in the temp folder.
			mailMessage.Attachments.Add(new Attachment(this.DiagnoseToBeSerialized()));
			return mailMessage;
		}

		/// <summary>
		/// Saves a plain-text copy holding the user's description and the diagnostic text, each
		/// under a localized heading and a line of 100 dashes. Contact details and the serialized
		/// report are not written.
		/// </summary>
		private void btnSave_Click(object sender, EventArgs e)
		{
			SaveFileDialog saveFileDialog = new SaveFileDialog();
			saveFileDialog.Filter = Language.GetString("FileDialog.Filter");
			// The dialog result is not checked. On cancel, FileName is empty, the StreamWriter
			// constructor throws, and the catch leaves nothing written; any other failure is told.
			saveFileDialog.ShowDialog();
			string fileName = saveFileDialog.FileName;
			try
			{
				// StreamWriter(path) creates or overwrites the file and writes UTF-8 without a
				// byte-order mark.
				using (StreamWriter streamWriter = new StreamWriter(fileName))
				{
					streamWriter.WriteLine(Language.GetString("Message.DiagnoseInfo.Session.UserWrite"));
					streamWriter.WriteLine("".PadRight(100, '-'));
					streamWriter.WriteLine(this.txtWrite.Text);
					streamWriter.WriteLine("".PadRight(100, '-'));
					streamWriter.WriteLine();
					streamWriter.WriteLine(Language.GetString("Message.DiagnoseInfo.Session.Diagnose"));
					streamWriter.WriteLine("".PadRight(100, '-'));
					streamWriter.Write(this.txt_diagnose.Text);
				}
			}
			catch (Exception ex)
			{
				if (fileName.Length > 0) MessageBox.Show(this, ex.Message, this.Text);
			}
		}

		private void llbl_ask_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			// Where the system has no handler for the address (as under Mono), the link does nothing.
			try
			{
				Process.Start("http://helps.example");
			}
			catch (Win32Exception)
			{
			}
		}

		/// <summary>
		/// Keeps cbCustomDate in step with the custom text: any non-whitespace text checks it, and
		/// clearing the text or leaving only spaces unchecks it. Typing alone therefore never adds
		/// an empty custom time to LinkDate.
		/// </summary>
		private void txtCustomDate_TextChanged(object sender, EventArgs e)
		{
			if (this.txtCustomDate.Text.Trim().Length > 0)
			{
				this.cbCustomDate.Checked = true;
			}
			else
			{
				this.cbCustomDate.Checked = false;
			}
		}
	}
}
