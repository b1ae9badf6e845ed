namespace PriviZo.Functions.RssNews
{
    public static partial class StaticCheckClass
    {
        /// <summary>Shows the download tip with the text (the default one for none).</summary>
        public static void ShowProgress(string text)
        {
            if (rssTip == null || rssTip.IsDisposed) rssTip = new RssLoadingTip { Text = "RssNews" };
            rssTip.TipText = text ?? "Updating the news ...";
            rssTip.Show();
        }

        /// <summary>Shows how far the purge has come; at 100 the tip closes.</summary>
        public static void ShowDeleteProgress(int percent)
        {
            if (rssTipDelete == null || rssTipDelete.IsDisposed) rssTipDelete = new RssLoadingTip { Text = "RssNews", TipText = "Deleting old news ..." };
            rssTipDelete.Progress = percent;
            if (percent >= 100)
            {
                rssTipDelete.Close();
                rssTipDelete = null;
            }
            else
            {
                rssTipDelete.Show();
            }
        }
    }
}
