namespace PriviZo.Functions.Photos
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public partial class ImageViewControl : UserControl
    {
        private IContainer components;
        private const int WM_VSCROLL = 0x115;
        private const int SB_TOP = 6;
        public const float MinRate = 0.2f;
        public const float MaxRate = 50f;
        public const float RateIncrement = 0.5f;
        private const int defaultRate = 2;
        private const int minSelectedWidth = 10;
        private const int minSelectedHeight = 10;
        private const int LVM_SETICONSPACING = 0x1035;
        private const int MAX_SCALE_PERCENT = 100;
        private int tFlag;
        private bool isRunEdit;
        private bool currMouseDown;
        public ndImageButton imgButtonPrev;
        public ndImageButton imgButtonNext;
        public ndImageButton imgButtonRotateRight;
        public ndImageButton imgButtonRotateLeft;
        public ndImageButton imgButtonDel;
        public ndImageButton imgButtonSuitSize;
        public ndImageButton imgButtonRealSize;
        public ndImageButton imgButtonEdit;
        public ndImageButton imgButtonZoomIn;
        public ndImageButton imgButtonZoomOut;
        public ndImageButton imgButtonSaveAs;
        public ndImageButton imgButtonExit;
        private List<int> m_ImageIndexList;
        private List<string> m_ImageInfoList;
        private List<Image> m_ImageViewList;
        private int m_CurrSelImageIndex;
        private List<Image> m_CurrViewImageList;
        private Image m_Image;
        private int rech;
        private bool isBusyReStar;
        private int mCurTopIndex;
        private bool mIsAlbumLoaded;
        private BackgroundWorker mBackgroundWorker;
        private System.Timers.Timer mTimer;
        private int count;
        private int oldValue;
        private ToolBarComponent tBarImageOper;
        private Timer timerTool;
        private ImageListGuidListView lsvImageGuideView;
        [Description("删除指定索引的图片")]
        public event DeleteImageListByIndexHandler DeleteImageListByIndex;
        [Description("编辑选中图片")]
        public event ImageEditHandler ImageEditCurrView;
        [Description("导航栏Listview初始化完成")]
        public event GuidListLoadedHandler GuidListLoaded;
        [Description("开启图片导航栏图片更新")]
        public event GuidListLoadedHandler GuidListUpdateStar;
        [Description("暂停图片导航栏图片更新")]
        public event GuidListLoadedHandler GuidListUpdatePause;
        [Description("获取当前ListView")]
        public ImageListGuidListView GetListView()
        {
            return this.lsvImageGuideView;
        }

        [Description("当前图片缩放比例")]
        public float Rate
        {
            get
            {
                return this.rate;
            }
        }

        [Description("等待浏览的ImageList列表")]
        public List<int> ImageIndexList
        {
            get
            {
                return this.m_ImageIndexList;
            }
        }

        [Description("等待浏览的ImageList列表")]
        public List<string> ImagePathInfoList
        {
            get
            {
                return this.m_ImageInfoList;
            }
        }

        [Description("等待浏览的IMGE列表")]
        public List<Image> ImageViewList
        {
            get
            {
                return this.m_ImageViewList;
            }
        }

        [Description("当前选中的Image索引")]
        public int CurrSelImageIndex
        {
            get
            {
                return this.m_CurrSelImageIndex;
            }
            set
            {
                this.m_CurrSelImageIndex = value;
                VariableCommon.CurrSelImageIndex = value;
            }
        }

        [Description("等待浏览的IMGE列表")]
        public List<Image> CurrViewImageList
        {
            get
            {
                return this.m_CurrViewImageList;
            }
            set
            {
                this.m_CurrViewImageList = value;
            }
        }

        [Description("当前查看的大图")]
        public Image Picture
        {
            get
            {
                return this.m_Image;
            }
        }

        private Point lastPoint;
        private Point LocProMousePoint;
        private Point imgLoaction;
        private float rate;
        private Timer hideTime;
        private object OBJhide;
        private Timer VisbleTime;
        private object objvis;
        private ImageList mImagelistAlbum;
        public Size ImageSize;
        private object imgAddOBJ;

        private void SelectPrev(object sender, MouseEventArgs e)
        {
            this.PreImage();
        }

        private void SelectNext(object sender, MouseEventArgs e)
        {
            this.NextImage();
        }

        private void ImageDelete(object sender, MouseEventArgs e)
        {
            this.DeleteCurrImage();
        }

        private void rotateCW(object sender, MouseEventArgs e)
        {
            this.Rotate90FlipNone();
        }

        private void rotateCCW(object sender, MouseEventArgs e)
        {
            this.Rotate270FlipNone();
        }

        private void OtherSave(object sender, MouseEventArgs e)
        {
            this.OtherSave();
        }

        public void ImageFitSize(object sender, MouseEventArgs e)
        {
            this.SetRateFitSize();
            this.Invalidate();
        }

        private void imgButtonExit_MouseClick(object sender, MouseEventArgs e)
        {
            this.CloseViewForm();
        }

        private void imgButtonZoomOut_OnMouseClick(object sender, EventArgs e)
        {
            this.ZoomOut();
        }

        private void imgButtonZoomIn_OnMouseClick(object sender, EventArgs e)
        {
            this.ZoomIn();
        }

        private void lsvImageGuideView_MouseEnter(object sender, EventArgs e)
        {
            this.Cursor = Cursors.Default;
        }

        private void tBarImageOper_MouseEnter(object sender, EventArgs e)
        {
            this.Cursor = Cursors.Default;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            this.currMouseDown = false;
        }

        private void ImageViewControl_SizeChanged(object sender, EventArgs e)
        {
            this.InitParameter();
        }

        [DllImport("User32.dll", CharSet=CharSet.Auto)]
        private static extern IntPtr SendMessage(IntPtr hWnd, uint Msg, IntPtr wParam, IntPtr lParam);
    }
}
