/*
 * Holds one name/parameters/value node. Four constructor overloads fill whichever parts are given,
 * and the rest keep their field defaults.
 */
namespace PriviZo.Functions.AddressBook.vCard21
{
    public class VNode
    {
        public VNode(string nodeName)
        {
            NodeName = nodeName;
        }

        public VNode(string nodeName, string[] parameters)
        {
            NodeName = nodeName;
            Parameters = parameters;
        }

        public VNode(string nodeName, string nodeValue)
        {
            NodeName = nodeName;
            NodeValue = nodeValue;
        }

        public VNode(string nodeName, string[] parameters, string nodeValue)
        {
            NodeName = nodeName;
            Parameters = parameters;
            NodeValue = nodeValue;
        }

        /// <summary>
        /// 节点名称
        /// </summary>
        public string NodeName = string.Empty;
        /// <summary>
        /// Stays null unless an overload taking a string array sets it, so readers must check for
        /// null; NodeName and NodeValue default to empty strings instead.
        /// </summary>
        public string[] Parameters;
        /// <summary>
        /// 节点值
        /// </summary>
        public string NodeValue = string.Empty;

    }

}
