#region Using Statements in LongTimeTaskEventArgs

using System;

#endregion

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 随执行中随时传递执行状态量
    /// </summary>
    public class LongTimeTaskEventArgs : EventArgs
    {
        #region 进度条加速度
        //进度条开始时间
        int startTime=0;
        #endregion
    }
}
