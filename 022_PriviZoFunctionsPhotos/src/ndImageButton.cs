/*
 * A lightweight drawn button, not a Control. It carries a background image, a mouse-down image, a
 * mouse-enter image, a Rectangle giving where it sits, an index, text and a MouseClick event.
 * ToolBarComponent keeps a list of these, and ImageViewControl exposes twelve of them as public
 * fields. Its state is plain properties, and its images are set either separately or through the
 * three-image constructor.
 */
namespace PriviZo.Functions.Photos
{
    using System.Drawing;

    public partial class ndImageButton
    {
        private MouseClickHandler mouseClickHandler;
        private bool isClick;
        private Image m_MouseDownImage;
        private Image m_MouseEnterImage;
        private Image m_ndBackImage;
        /// <summary>
        /// A Rectangle holds both the position and the size of the button in one value.
        /// </summary>
        private Rectangle m_Location;
        private int m_index;
        /// <summary>
        /// Text starts as an empty string, not null.
        /// </summary>
        private string m_Text = string.Empty;

        public event MouseClickHandler MouseClick;

        /// <summary>
        /// Leaves all three images null and the text empty until they are set.
        /// </summary>
        public ndImageButton()
        {
        }

        /// <summary>
        /// The arguments are ordered background, mouse-down, mouse-enter. Pass the background
        /// first, even though it is assigned last.
        /// </summary>
        public ndImageButton(Image bgImage, Image mdImage, Image meImage)
        {
            this.MouseDownImage = mdImage;
            this.MouseEnterImage = meImage;
            this.ndBackImage = bgImage;
        }

        public int index
        {
            get
            {
                return this.m_index;
            }
            set
            {
                this.m_index = value;
            }
        }

        public string Text
        {
            get
            {
                return this.m_Text;
            }
            set
            {
                this.m_Text = value;
            }
        }

        public Rectangle Location
        {
            get
            {
                return this.m_Location;
            }
            set
            {
                this.m_Location = value;
            }
        }

        public Image MouseDownImage
        {
            get
            {
                return this.m_MouseDownImage;
            }
            set
            {
                this.m_MouseDownImage = value;
            }
        }

        public Image MouseEnterImage
        {
            get
            {
                return this.m_MouseEnterImage;
            }
            set
            {
                this.m_MouseEnterImage = value;
            }
        }

        public Image ndBackImage
        {
            get
            {
                return this.m_ndBackImage;
            }
            set
            {
                this.m_ndBackImage = value;
            }
        }
    }
}
