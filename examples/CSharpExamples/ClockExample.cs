/*
 * Exercises two clock parts: RingNode sorting with RingNodeCompare over an ArrayList, and
 * ndClockBoard tiles built from ClockNode values, each click logged with the board's title.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Functions.Clock;
using PriviZo.Functions.Rings;

namespace CSharpExamples
{
    /// <summary>
    /// Sorts a few ringtone nodes and prints them, then shows two alarm tiles and prints each click.
    /// </summary>
    static class ClockExample
    {
        public static int Run()
        {
            ArrayList rings = new ArrayList();
            foreach (var ring in new[] { Tuple.Create("Marimba", RingType.itunes), Tuple.Create("Alarm", RingType.system), Tuple.Create("Bells", RingType.itunes), Tuple.Create("Chime", RingType.system) })
                rings.Add(new PriviZo.Functions.Clock.RingNode { Name = ring.Item1, FormateName = ring.Item1, NodeType = ring.Item2 });
            // ArrayList.Sort uses the IComparer given, so the printed order is RingNodeCompare's.
            rings.Sort(new RingNodeCompare());
            foreach (PriviZo.Functions.Clock.RingNode ring in rings) Console.WriteLine("ring: {0} ({1})", ring, ring.NodeType);
            Form form = new Form { Text = "Alarms", ClientSize = new Size(340, 90) };
            ndClockBoard wake = new ndClockBoard(new ClockNode { hour = 7, minute = 5, title = "Wake up", setting = 0x1F }) { Location = new Point(4, 4) };
            // Only the second tile sets MouseEnterColor; the first keeps its default.
            ndClockBoard gym = new ndClockBoard(new ClockNode { hour = 18, minute = 30, title = "Gym", setting = 0x05 }) { Location = new Point(172, 4), MouseEnterColor = Color.LightBlue };
            foreach (ndClockBoard tile in new[] { wake, gym })
                tile.BoardClick += (sender, board) => Console.WriteLine("BoardClick: " + board.BoardClockNode.title);
            form.Controls.AddRange(new Control[] { wake, gym });
            Application.Run(form);
            return 0;
        }
    }
}
