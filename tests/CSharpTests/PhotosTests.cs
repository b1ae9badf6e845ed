/*
 * Exercises the image viewer and its toolbar, a transfer item and the image button inside a 400 by
 * 300 form, logging every raised event into one list. Viewer writes JPEGs that are 100, 200, 300
 * pixels wide and so on, all 50 high, so the width tells which picture is shown. It also wires the
 * selection, delete and edit events and shows the form. Toolbar clicks are sent as mouse clicks
 * just inside each button's rectangle, and the save dialog is answered through Forms.Answer before
 * the click that opens it.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PriviZo.Functions.Photos;
using Xunit;

namespace CSharpTests
{
    public class PhotosTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "phototest_" + Guid.NewGuid().ToString("N"));
        private readonly List<string> events = new List<string>();
        private readonly Form form = new Form { ClientSize = new Size(400, 300) };

        public PhotosTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose()
        {
            form.Dispose();
            Directory.Delete(folder, true);
        }

        private ImageViewControl Viewer(int count)
        {
            ImageViewControl viewer = new ImageViewControl { Dock = DockStyle.Fill };
            for (int i = 0; i < count; i++)
            {
                string file = Path.Combine(folder, "p" + i + ".jpg");
                // Picture i is 100 + 100 * i pixels wide; for example, index 1 is 200 by 50.
                using (Bitmap picture = new Bitmap(100 + i * 100, 50)) picture.Save(file, ImageFormat.Jpeg);
                viewer.ImagePathInfoList.Add(file);
            }
            viewer.SelectedIndexChanged += (s, index) => events.Add("Selected " + index);
            viewer.DeleteImageListByIndex += (s, index) => events.Add("Deleted " + index);
            // Edits log the index and the edited image's size, so a rotation shows as swapped
            // dimensions.
            viewer.ImageEditCurrView += (s, index, image) => events.Add("Edited " + index + " " + image.Width + "x" + image.Height);
            form.Controls.Add(viewer);
            form.Show();
            viewer.Refresh();
            return viewer;
        }

        private static void Click(ToolBarComponent bar, ndImageButton button)
        {
            // The point is 2 pixels inside the button's rectangle; ndImageButton reacts only to
            // clicks inside it, as the last test shows.
            Forms.Invoke(bar, "OnMouseClick", new MouseEventArgs(MouseButtons.Left, 1, button.Location.X + 2, button.Location.Y + 2, 0));
        }

        [Fact]
        public void ViewerShowsTheFirstMovesRotatesAndSavesThroughItsToolbar()
        {
            ImageViewControl viewer = Viewer(3);
            ToolBarComponent bar = Forms.Field<ToolBarComponent>(viewer, "tBarImageOper");
            // The first picture, 100 wide, is shown at once and logged as "Selected 0".
            Assert.Equal(100, viewer.Picture.Width);
            Click(bar, viewer.imgButtonNext);
            Click(bar, viewer.imgButtonNext);
            // This third Next, at the last picture, raises no selection, as the expected events
            // show.
            Click(bar, viewer.imgButtonNext);
            Click(bar, viewer.imgButtonPrev);
            // Rotating picture 1 (200 by 50) right gives 50 by 200.
            Click(bar, viewer.imgButtonRotateRight);
            Assert.Equal(new[] { "Selected 0", "Selected 1", "Selected 2", "Selected 1", "Edited 1 50x200" }, events);
            string saved = Path.Combine(folder, "saved.png");
            // Set up before the click because the dialog opens from within it; the answer fills
            // the editable file-name box and presses Save.
            Forms.Answer(dialog => { dialog.Controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = saved; Forms.Click(dialog, "Save"); });
            Click(bar, viewer.imgButtonSaveAs);
            // The saved file has the rotated size.
            using (Image image = Image.FromFile(saved)) Assert.Equal(new Size(50, 200), image.Size);
        }

        [Fact]
        public void ZoomStaysBetweenItsLimitsAndFitShowsTheWholePicture()
        {
            ImageViewControl viewer = Viewer(1);
            // The rate must stop exactly at MaxRate, and below at MinRate, rather than pass them.
            for (int i = 0; i < 200; i++) viewer.ZoomIn();
            Assert.Equal(ImageViewControl.MaxRate, viewer.Rate);
            for (int i = 0; i < 200; i++) viewer.ZoomOut();
            Assert.Equal(ImageViewControl.MinRate, viewer.Rate);
            viewer.SetRateFitSize();
            // For the 100 by 50 picture in this form, fitting gives a rate of 1.
            Assert.Equal(1f, viewer.Rate);
        }

        [Fact]
        public void DeletingTakesPicturesOutUpToTheLast()
        {
            ImageViewControl viewer = Viewer(2);
            // Worked through: at picture 1 of 2, deleting raises "Deleted 1" and the selection
            // moves back to 0.
            viewer.NextImage();
            viewer.DeleteCurrImage();
            Assert.Equal(new[] { "Selected 0", "Selected 1", "Deleted 1", "Selected 0" }, events);
            // Deleting the last picture leaves no picture and an empty path list.
            viewer.DeleteCurrImage();
            Assert.Null(viewer.Picture);
            Assert.Empty(viewer.ImagePathInfoList);
            // One more delete with nothing left does not throw, and the index stays -1.
            viewer.DeleteCurrImage();
            Assert.Equal(-1, viewer.CurrSelImageIndex);
        }

        [Fact]
        public void TransmitItemRaisesCancelClickAndImageButtonsOnlyInsideTheirRectangle()
        {
            TransmitItem item = new TransmitItem();
            item.CancelClick += (s, e) => events.Add("CancelClick");
            // Runs the cancel button's click directly, which raises CancelClick.
            Forms.Invoke(item.Controls.Find("btnCancel", false)[0], "OnClick", EventArgs.Empty);
            Assert.Equal(new[] { "CancelClick" }, events);
            ndImageButton button = new ndImageButton { Location = new Rectangle(10, 10, 20, 20) };
            button.MouseClick += (s, e) => events.Add("MouseClick");
            // (5, 5) lies outside the rectangle at (10, 10) of size 20 by 20, so it returns false
            // with no event; (15, 15) lies inside, so it returns true and raises MouseClick.
            Assert.False(button.PerformMouseClick(this, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)));
            Assert.True(button.PerformMouseClick(this, new MouseEventArgs(MouseButtons.Left, 1, 15, 15, 0)));
            Assert.Equal(new[] { "CancelClick", "MouseClick" }, events);
        }
    }
}
