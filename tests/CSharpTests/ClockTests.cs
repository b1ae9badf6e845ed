/*
 * Checks the alarm tile, that is the labels it builds from a ClockNode, its hover colour and its
 * click event, and the comparer that orders ring tones.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using PriviZo.Functions.Clock;
using PriviZo.Functions.Rings;
using Xunit;
using RingNode = PriviZo.Functions.Clock.RingNode;

namespace CSharpTests
{
    public class ClockTests
    {
        private static string[] Labels(ndClockBoard tile)
        {
            // Reads the time, title and repeat labels, searching nested controls.
            return new[] { "lblTime", "lblTitle", "lblRepeat" }.Select(name => tile.Controls.Find(name, true)[0].Text).ToArray();
        }

        [Fact]
        public void ClockBoardShowsItsAlarmTakesTheHoverColourAndRaisesBoardClick()
        {
            // setting 0x1F, the low five bits, shows as "Weekdays", and the hour and minute are
            // padded to two digits.
            ndClockBoard tile = new ndClockBoard(new ClockNode { hour = 7, minute = 5, title = "Wake up", setting = 0x1F }) { MouseEnterColor = Color.LightBlue };
            Assert.Equal(new[] { "07:05", "Wake up", "Weekdays" }, Labels(tile));
            // Assigning a new node relabels the tile: 0x05, bits 0 and 2, shows as "Mon Wed".
            tile.BoardClockNode = new ClockNode { hour = 18, minute = 30, title = "Gym", setting = 0x05 };
            Assert.Equal(new[] { "18:30", "Gym", "Mon Wed" }, Labels(tile));
            // With repeats false the repeat label reads "Never", even with all seven bits set.
            tile.BoardClockNode = new ClockNode { setting = 0x7F, repeats = false };
            Assert.Equal("Never", Labels(tile)[2]);
            Control panel = tile.Controls.Find("NdPanel7", false)[0];
            // Entering an inner panel colours the whole tile.
            Forms.Invoke(panel, "OnMouseEnter", EventArgs.Empty);
            Assert.Equal(Color.LightBlue, tile.BackColor);
            List<ndClockBoard> clicked = new List<ndClockBoard>();
            tile.BoardClick += (sender, board) => clicked.Add(board);
            // A click on a child label is raised as the tile's BoardClick, which carries the tile.
            Forms.Invoke(tile.Controls.Find("lblTitle", true)[0], "OnClick", EventArgs.Empty);
            Assert.Equal(new[] { tile }, clicked);
        }

        [Fact]
        public void RingNodesSortByKindThenByNameAndEqualKeysCompareEqual()
        {
            ArrayList rings = new ArrayList();
            foreach (var ring in new[] { Tuple.Create("Marimba", RingType.itunes), Tuple.Create("alarm", RingType.system), Tuple.Create("Bells", RingType.itunes), Tuple.Create("Chime", RingType.system) })
                rings.Add(new RingNode { Name = ring.Item1, FormateName = ring.Item1, NodeType = ring.Item2 });
            rings.Sort(new RingNodeCompare());
            // System tones sort before iTunes tones, and names sort without regard to case within
            // each kind, so "alarm" comes before "Chime".
            Assert.Equal(new[] { "alarm", "Chime", "Bells", "Marimba" }, rings.Cast<RingNode>().Select(r => r.Name));
            Assert.Equal(0, new RingNodeCompare().Compare(new RingNode { Name = "A", FormateName = "A" }, new RingNode { Name = "a", FormateName = "a" }));
        }
    }
}
