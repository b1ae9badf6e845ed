/*
 * ShowImage picks a picture by index, from the in-memory images or else by reading its file,
 * rebuilds the name strip when its count is off, fits the picture and raises SelectedIndexChanged.
 * Navigation, deletion, rotation and zoom act on m_Image and rate, and InitParameter turns rate
 * into ImageSize and imgLoaction, which OnPaint draws clipped to ViewArea, the client area less
 * the toolbar and strip.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Windows.Forms;

    /// <summary>
    /// The photo viewer: the current picture drawn at the zoom rate, a toolbar of image buttons
    /// under it and the strip of the pictures' names. The pictures are ImageViewList's images, or
    /// else the files of ImagePathInfoList; the first is shown.
    /// </summary>
    public partial class ImageViewControl
    {
        /// <summary>
        /// The lists exist before InitializeComponent runs, so ImageCount, ShowImage and OnPaint
        /// never read a null list; rate starts at 1, real size.
        /// </summary>
        public ImageViewControl()
        {
            this.m_ImageIndexList = new List<int>();
            this.m_ImageInfoList = new List<string>();
            this.m_ImageViewList = new List<Image>();
            this.m_CurrViewImageList = new List<Image>();
            this.rate = 1f;
            this.InitializeComponent();
        }

        /// <summary>
        /// Buttons go through the local Button helper in this order, so AddButton lays them out
        /// from Prev at the left to Exit at the right; 1:1 and Edit get no click handler. The
        /// strip's handler calls ShowImage only for an index other than m_CurrSelImageIndex.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tBarImageOper = new ToolBarComponent(this.components);
            this.lsvImageGuideView = new ImageListGuidListView();
            this.timerTool = new Timer(this.components) { Interval = 3000 };
            this.SuspendLayout();
            ndImageButton Button(string text, MouseClickHandler click)
            {
                ndImageButton button = new ndImageButton { Text = text };
                if (click != null) button.MouseClick += click;
                this.tBarImageOper.AddButton(button);
                return button;
            }
            this.tBarImageOper.ImageButtonSize = new Size(48, 32);
            this.imgButtonPrev = Button("Prev", this.SelectPrev);
            this.imgButtonNext = Button("Next", this.SelectNext);
            this.imgButtonRotateLeft = Button("Left", this.rotateCCW);
            this.imgButtonRotateRight = Button("Right", this.rotateCW);
            this.imgButtonZoomIn = Button("+", this.imgButtonZoomIn_OnMouseClick);
            this.imgButtonZoomOut = Button("-", this.imgButtonZoomOut_OnMouseClick);
            this.imgButtonSuitSize = Button("Fit", this.ImageFitSize);
            this.imgButtonRealSize = Button("1:1", null);
            this.imgButtonEdit = Button("Edit", null);
            this.imgButtonDel = Button("Delete", this.ImageDelete);
            this.imgButtonSaveAs = Button("Save as", this.OtherSave);
            this.imgButtonExit = Button("Exit", this.imgButtonExit_MouseClick);
            this.tBarImageOper.Dock = DockStyle.Bottom;
            this.tBarImageOper.Height = 40;
            this.tBarImageOper.Name = "tBarImageOper";
            this.tBarImageOper.MouseEnter += this.tBarImageOper_MouseEnter;
            this.lsvImageGuideView.Dock = DockStyle.Bottom;
            this.lsvImageGuideView.Height = 60;
            this.lsvImageGuideView.View = View.List;
            this.lsvImageGuideView.Name = "lsvImageGuideView";
            this.lsvImageGuideView.MouseEnter += this.lsvImageGuideView_MouseEnter;
            this.lsvImageGuideView.SelectedIndexChanged += (sender, e) =>
            {
                if (this.lsvImageGuideView.SelectedIndices.Count > 0 && this.lsvImageGuideView.SelectedIndices[0] != this.m_CurrSelImageIndex)
                    this.ShowImage(this.lsvImageGuideView.SelectedIndices[0]);
            };
            this.Controls.Add(this.lsvImageGuideView);
            this.Controls.Add(this.tBarImageOper);
            this.BackColor = Color.Black;
            this.DoubleBuffered = true;
            this.Size = new Size(640, 480);
            this.SizeChanged += this.ImageViewControl_SizeChanged;
            this.ResumeLayout(false);
        }

        private int ImageCount
        {
            // In-memory images take precedence: with 3 images and 5 paths the count is 3, and the
            // paths are not loaded as pictures.
            get { return this.m_ImageViewList.Count > 0 ? this.m_ImageViewList.Count : this.m_ImageInfoList.Count; }
        }

        /// <summary>The area the picture is drawn in: above the strip and the toolbar.</summary>
        private Rectangle ViewArea
        {
            // Height is floored at 1, so when toolbar and strip fill the client the area stays
            // non-empty and the fit rate stays positive.
            get { return new Rectangle(0, 0, this.ClientSize.Width, Math.Max(1, this.ClientSize.Height - this.tBarImageOper.Height - this.lsvImageGuideView.Height)); }
        }

        /// <summary>Shows the picture at the index (fitted to the view), and tells of the choice.</summary>
        private void ShowImage(int index)
        {
            if (index < 0 || index >= this.ImageCount) return;
            this.CurrSelImageIndex = index;
            // The list's own Image object is used, so a later Rotate turns the stored picture too.
            if (this.m_ImageViewList.Count > 0) this.m_Image = this.m_ImageViewList[index];
            else
                // Copied into a plain bitmap, which can be turned (a decoded JPEG cannot, under libgdiplus).
                using (Image file = Image.FromStream(new MemoryStream(File.ReadAllBytes(this.m_ImageInfoList[index]))))
                    this.m_Image = new Bitmap(file);
            // The strip is rebuilt only when its count differs; items are named after the file
            // path or, past the paths, "Image n" counted from 1.
            if (this.lsvImageGuideView.Items.Count != this.ImageCount)
            {
                this.lsvImageGuideView.Items.Clear();
                for (int i = 0; i < this.ImageCount; i++)
                    this.lsvImageGuideView.Items.Add(this.m_ImageInfoList.Count > i ? Path.GetFileName(this.m_ImageInfoList[i]) : "Image " + (i + 1));
            }
            if (index < this.lsvImageGuideView.Items.Count) this.lsvImageGuideView.Items[index].Selected = true;
            this.SetRateFitSize();
            this.Invalidate();
            this.SelectedIndexChanged?.Invoke(this, index);
        }

        public void PreImage()
        {
            if (this.m_Image == null) this.ShowImage(0);
            else if (this.m_CurrSelImageIndex > 0) this.ShowImage(this.m_CurrSelImageIndex - 1);
        }

        public void NextImage()
        {
            if (this.m_Image == null) this.ShowImage(0);
            else if (this.m_CurrSelImageIndex < this.ImageCount - 1) this.ShowImage(this.m_CurrSelImageIndex + 1);
        }

        /// <summary>Takes the current picture out of the list (telling of it) and shows the next, or nothing.</summary>
        public void DeleteCurrImage()
        {
            if (this.m_Image == null) return;
            int index = this.m_CurrSelImageIndex;
            // Raised before removal, so handlers still find the picture at this index.
            this.DeleteImageListByIndex?.Invoke(this, index);
            if (this.m_ImageViewList.Count > index) this.m_ImageViewList.RemoveAt(index);
            if (this.m_ImageInfoList.Count > index) this.m_ImageInfoList.RemoveAt(index);
            if (index < this.lsvImageGuideView.Items.Count) this.lsvImageGuideView.Items.RemoveAt(index);
            this.m_Image = null;
            // The next picture moved into this index; deleting the last, e.g. index 4 of 5, shows
            // index 3 instead.
            if (this.ImageCount > 0) this.ShowImage(Math.Min(index, this.ImageCount - 1));
            else
            {
                this.CurrSelImageIndex = -1;
                this.Invalidate();
            }
        }

        private void Rotate(RotateFlipType turn)
        {
            if (this.m_Image == null) return;
            // Turned in place; a quarter turn swaps width and height, which is why the fit is
            // redone.
            this.m_Image.RotateFlip(turn);
            this.SetRateFitSize();
            this.Invalidate();
            this.ImageEditCurrView?.Invoke(this, this.m_CurrSelImageIndex, this.m_Image);
        }

        public void Rotate90FlipNone()
        {
            this.Rotate(RotateFlipType.Rotate90FlipNone);
        }

        public void Rotate270FlipNone()
        {
            this.Rotate(RotateFlipType.Rotate270FlipNone);
        }

        /// <summary>Saves the current picture as a new file that the user chooses.</summary>
        public void OtherSave()
        {
            if (this.m_Image == null) return;
            using (SaveFileDialog dialog = new SaveFileDialog { Filter = "JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|Bitmap (*.bmp)|*.bmp", FileName = "photo.jpg" })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                string extension = Path.GetExtension(dialog.FileName).ToLowerInvariant();
                // Format follows the chosen extension, compared in lower case: .png and .bmp as
                // named, anything else is written as JPEG.
                this.m_Image.Save(dialog.FileName, extension == ".png" ? ImageFormat.Png : extension == ".bmp" ? ImageFormat.Bmp : ImageFormat.Jpeg);
            }
        }

        /// <summary>The rate at which the whole picture fits the view (never above its real size), centred.</summary>
        public void SetRateFitSize()
        {
            if (this.m_Image == null) return;
            Rectangle area = this.ViewArea;
            // Example: at the default 640x480 with a 40 toolbar and 60 strip the area is 640x380;
            // a 1280x960 picture gives min(0.5, 0.396) = 0.396, while a 320x240 one gives min(2,
            // 1.58), capped to 1.
            this.rate = Math.Max(MinRate, Math.Min(1f, Math.Min(area.Width / (float)this.m_Image.Width, area.Height / (float)this.m_Image.Height)));
            this.InitParameter();
        }

        private void CloseViewForm()
        {
            Form form = this.FindForm();
            if (form != null) form.Close();
        }

        public void ZoomIn()
        {
            // Zoom moves by RateIncrement within MinRate and MaxRate and, unlike fitting, may go
            // above real size.
            this.rate = Math.Min(MaxRate, this.rate + RateIncrement);
            this.InitParameter();
            this.Invalidate();
        }

        public void ZoomOut()
        {
            this.rate = Math.Max(MinRate, this.rate - RateIncrement);
            this.InitParameter();
            this.Invalidate();
        }

        /// <summary>Centres the picture in the view at the current rate.</summary>
        private void InitParameter()
        {
            if (this.m_Image == null) return;
            Rectangle area = this.ViewArea;
            this.ImageSize = new Size((int)(this.m_Image.Width * this.rate), (int)(this.m_Image.Height * this.rate));
            // Integer halves of the spare room; when the zoomed picture is larger than the area
            // they go negative, so it overflows evenly on each side.
            this.imgLoaction = new Point((area.Width - this.ImageSize.Width) / 2, (area.Height - this.ImageSize.Height) / 2);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // A picture list filled before the first paint is shown from index 0 here; ShowImage's
            // Invalidate then causes one more paint.
            if (this.m_Image == null && this.ImageCount > 0) this.ShowImage(0);
            if (this.m_Image == null) return;
            e.Graphics.SetClip(this.ViewArea);
            e.Graphics.DrawImage(this.m_Image, new Rectangle(this.imgLoaction, this.ImageSize));
        }
    }
}
