/*
 * Checks the theme tile's click, checked and rename events, including commit on Enter and cancel
 * on Escape, and the contents of the built-in app name dictionaries in three languages.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PriviZo.Functions.Theme;
using Xunit;

namespace CSharpTests
{
    public class ThemeTests
    {
        [Fact]
        public void ThemeTileRaisesPictureClickCheckedChangedAndLabelEdited()
        {
            ndThemeItem tile = new ndThemeItem();
            List<string> events = new List<string>();
            tile.PictureClick += (s, e) => events.Add("PictureClick");
            tile.CheckedChanged += (s, e) => events.Add("CheckedChanged " + tile.Checked);
            tile.LabelEdited += (s, e) => events.Add("LabelEdited " + e.Label);
            // OnClick is invoked on the picImage child by name, which raises PictureClick without
            // a real mouse click.
            Forms.Invoke(tile.Controls["picImage"], "OnClick", EventArgs.Empty);
            tile.Checked = true;
            tile.BeginEdit();
            TextBox name = (TextBox)tile.Controls["panel1"].Controls["txtLable"];
            Assert.True(name.Visible);
            name.Text = "Ocean";
            // Enter commits the text, hides the box and raises LabelEdited with the new name.
            Forms.Invoke(name, "OnKeyDown", new KeyEventArgs(Keys.Enter));
            Assert.False(name.Visible);
            tile.BeginEdit();
            name.Text = "Forest";
            // Escape after a second BeginEdit raises no event, and ThemeName stays "Ocean".
            Forms.Invoke(name, "OnKeyDown", new KeyEventArgs(Keys.Escape));
            Assert.Equal(new[] { "PictureClick", "CheckedChanged True", "LabelEdited Ocean" }, events);
            Assert.Equal("Ocean", tile.ThemeName);
        }

        [Fact]
        public void LocalizedNamesCoverTheBuiltInAppsInThreeLanguagesAndNoOthers()
        {
            PreInstallAppsLocalizedNamesDicts names = new PreInstallAppsLocalizedNamesDicts();
            // There are 17 English names, the Taiwanese keys match the English keys, and Solitaire
            // is not among them.
            Assert.Equal(17, names.EnApplicationNamesDict.Count);
            Assert.Equal("日历", names.ZhApplicationNamesDict["Calendar"]);
            Assert.Equal("行事曆", names.TwApplicationNamesDict["Calendar"]);
            Assert.Equal(names.EnApplicationNamesDict.Keys, names.TwApplicationNamesDict.Keys);
            Assert.False(names.EnApplicationNamesDict.ContainsKey("Solitaire"));
        }
    }
}
