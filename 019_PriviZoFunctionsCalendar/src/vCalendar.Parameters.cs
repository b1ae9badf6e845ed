using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace PriviZo.Functions.Calendar
{
    public partial class vCalendar
    {
        /// <summary>
        /// The node of the name whose parameters include those given (any, for none).
        /// </summary>
        private VNode Find(string nodeName, string[] parameters)
        {
            foreach (VNode node in alVCalendar)
            {
                if (!string.Equals(node.NodeName, nodeName, StringComparison.OrdinalIgnoreCase)) continue;
                if (parameters == null || parameters.All(p => (node.Parameters ?? new string[0]).Contains(p, StringComparer.OrdinalIgnoreCase))) return node;
            }
            return null;
        }

        /// <summary>The property's value, decoded as its parameters say; null where there is no such property.</summary>
        public string getValue(string nodeName, string[] parameters)
        {
            VNode node = Find(nodeName, parameters);
            return node == null ? null : EncodingManage.Decode(node.NodeValue, node.Parameters);
        }

        public string getValue(VNode vnodes, string[] parameters)
        {
            return getValue(vnodes.NodeName, parameters ?? vnodes.Parameters);
        }

        /// <summary>
        /// Sets the property's value (encoded as its parameters say); a property that isn't there
        /// is added before the event's end.
        /// </summary>
        public bool setValue(string nodeName, string[] parameters, string nodeValue)
        {
            if (string.IsNullOrEmpty(nodeName)) return false;
            VNode node = Find(nodeName, parameters);
            if (node == null)
            {
                node = new VNode(nodeName.ToUpperInvariant(), parameters);
                int end = alVCalendar.Cast<VNode>().ToList().FindLastIndex(n => n.NodeName == "END");
                alVCalendar.Insert(end < 0 ? alVCalendar.Count : end, node);
            }
            node.NodeValue = EncodingManage.Encode(nodeValue, node.Parameters);
            return true;
        }

        public bool setValue(VNode vnodes, string[] parameters, string nodeValue)
        {
            return setValue(vnodes.NodeName, parameters ?? vnodes.Parameters, nodeValue);
        }

        /// <summary>Whether the line starts a property, NAME then ";" or ":" (else it continues the last one).</summary>
        internal static bool IsNode(string line)
        {
            return Regex.IsMatch(line, "^[A-Za-z][A-Za-z0-9-]*[;:]");
        }
    }
}
