using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Functions.Theme;

namespace CSharpExamples
{
    /// <summary>
    /// Prints a few of the built-in apps' localized names, then shows two theme tiles, and prints
    /// each event they raise; a click on the first one's picture starts editing its name.
    /// </summary>
    static class ThemeExample
    {
        public static int Run()
        {
            PreInstallAppsLocalizedNamesDicts names = new PreInstallAppsLocalizedNamesDicts();
            foreach (string app in new[] { "Calendar", "Text", "Weather" })
                Console.WriteLine("{0}: {1} / {2} / {3}", app, names.EnApplicationNamesDict[app], names.ZhApplicationNamesDict[app], names.TwApplicationNamesDict[app]);
            Form form = new Form { Text = "Themes", ClientSize = new Size(220, 130) };
            ndThemeItem first = new ndThemeItem { Location = new Point(4, 4), PictureImage = new Bitmap(92, 92), ThemeKey = "first" };
            ndThemeItem second = new ndThemeItem { Location = new Point(112, 4), ThemeKey = "second" };
            foreach (ndThemeItem tile in new[] { first, second })
            {
                ndThemeItem item = tile;
                item.PictureClick += (s, e) => Console.WriteLine("PictureClick: " + item.ThemeKey);
                item.CheckedChanged += (s, e) => Console.WriteLine("CheckedChanged: " + item.ThemeKey + " " + item.Checked);
                item.LabelEdited += (s, e) => Console.WriteLine("LabelEdited: " + item.ThemeKey + " is now " + e.Label);
            }
            form.Controls.AddRange(new Control[] { first, second });
            first.PictureClick += (s, e) => first.BeginEdit();
            Application.Run(form);
            return 0;
        }
    }
}
