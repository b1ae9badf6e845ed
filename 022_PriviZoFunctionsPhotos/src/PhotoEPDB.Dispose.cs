namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public partial class PhotoEPDB
    {
        /// <summary>Lets go of the connection; from a finalizer (disposing false) only what is unmanaged.</summary>
        private void InternalDispose(bool disposing)
        {
            if (disposing && this.m_connDatabase != null)
            {
                this.m_connDatabase.Dispose();
                this.m_connDatabase = null;
            }
        }
    }
}
