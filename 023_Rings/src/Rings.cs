/*
 * Holds a public untyped ArrayList, a public temp path string and a private flag that the
 * decode-finish handler sets.
 */
using System.Collections;

namespace PriviZo.Functions.Rings
{
    public class Rings
    {
        private bool isFinishDecode = false;
        public string ringTempPath = string.Empty;
        public ArrayList alRings = new ArrayList();
    
        public Rings()
        {
         
        }

        /// <summary>
        /// Sets the flag whatever isOK is, so a failed decode also counts as finished.
        /// </summary>
        private void ringEncode_decodeFinish(bool isOK)
        {
            isFinishDecode = true;
        }
    }
}
