/*
 * Holds one contact image as a System.Drawing.Image, a format value and an inner rectangle of the
 * original image given by InnerX, InnerY, InnerWidth and InnerHeight. Each property is a direct
 * field accessor, so nothing checks that the rectangle lies inside Data or that Format matches the
 * image.
 */
#region Using Statements in Photo

using System;
using System.Drawing;

#endregion

namespace PriviZo.Mobile.iPhone
{
    [Serializable]
    public class Photo
    {
        #region 变量

        PhotoFormats format;//图片格式
        int inner_x;//原图-内缘起点，x
        int inner_y;//原图-内缘起点，y
        int inner_width;//原图-内缘宽度
        int inner_height;//原图-内缘高度
        /// <summary>
        /// Only a reference to the Image is kept and it is never disposed here; whoever creates the
        /// image decides when it is released.
        /// </summary>
        Image data;//图片数据

        #endregion

        #region 属性

        public PhotoFormats Format
        {
            get
            {
                return this.format;
            }

            set
            {
                this.format = value;
            }
        }

        public int InnerX
        {
            get
            {
                return this.inner_x;
            }

            set
            {
                this.inner_x = value;
            }
        }

        public int InnerY
        {
            get
            {
                return this.inner_y;
            }

            set
            {
                this.inner_y = value;
            }
        }

        public int InnerWidth
        {
            get
            {
                return this.inner_width;
            }

            set
            {
                this.inner_width = value;
            }
        }

        public int InnerHeight
        {
            get
            {
                return this.inner_height;
            }

            set
            {
                this.inner_height = value;
            }
        }

        public Image Data
        {
            get
            {
                return this.data;
            }

            set
            {
                this.data = value;
            }
        }

        #endregion
    }
}
