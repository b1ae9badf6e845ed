/*
 * Drives iPicturesFiles through load, add, edit and delete, listing the pictures before and after;
 * the add and delete events are subscribed before LoadPictures, so any it raises are printed too.
 */
using System;
using System.Drawing;
using PriviZo.Mobile.iPhone.Photos;

namespace CSharpExamples
{
    /// <summary>
    /// Loads the pictures of the phone's camera folder (under the folder PHONE_ROOT names), adds the
    /// picture file, edits the first picture (turned a quarter) and deletes the added one.
    /// </summary>
    static class CameraRollExample
    {
        public static int Run(string file)
        {
            iPicturesFiles pictures = new iPicturesFiles();
            pictures.AddPicturesContact += (s, p) => Console.WriteLine("  AddPicturesContact " + p.filename);
            pictures.DelPicturesContact += (s, p) => Console.WriteLine("  DelPicturesContact " + p.filename);
            pictures.LoadPictures();
            List(pictures);
            iPictures added = pictures.AddPictures(file);
            Console.WriteLine("AddPictures: " + added.PiciPath + " " + added.width + "x" + added.height);
            // The first listed picture is read from its local copy, PicLocPath, and turned a
            // quarter clockwise before EditPictures.
            Image first = Image.FromFile(pictures.PicturesList[0].PicLocPath);
            first.RotateFlip(RotateFlipType.Rotate90FlipNone);
            // EditPictures gets the new image and the record being edited; the record it returns
            // is what gets printed.
            iPictures edited = pictures.EditPictures(first, pictures.PicturesList[0]);
            Console.WriteLine("EditPictures: " + edited.PiciPath + " " + edited.width + "x" + edited.height);
            // Only the added picture is deleted; the edit to the first stays.
            Console.WriteLine("DeletePictures: " + pictures.DeletePictures(added));
            List(pictures);
            return 0;
        }

        static void List(iPicturesFiles pictures)
        {
            Console.WriteLine("Pictures:");
            foreach (iPictures p in pictures.PicturesList) Console.WriteLine("  {0} {1}x{2} {3} bytes", p.filename, p.width, p.height, p.FileSize);
            // Screenshots are a separate list and are printed after the pictures.
            foreach (iPictures p in pictures.ScreenShutList) Console.WriteLine("  screenshot {0} {1}x{2}", p.filename, p.width, p.height);
        }
    }
}
