using System;
using System.Runtime.InteropServices;

namespace P2PDownload
{
    /// <summary>
    /// Cdecl P/Invoke entry points into p2pdll.dll. Strings are marshalled with the platform
    /// default, which is ANSI.
    /// </summary>
    public class P2PInvoker
    {
        /// <summary>
        /// 初始化P2P
        /// </summary>
        /// <param name="sServerUrl"></param>
        /// <param name="port"></param>
        /// <param name="szCfgPath"></param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PInit", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdP2PInit(string sServerUrl, int port, string szCfgPath);

        /// <summary>
        /// 释放P2P资源
        /// </summary>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PEnd", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdP2PEnd();

        /// <summary>
        /// 下载
        /// </summary>
        /// <param name="szUrl"></param>
        /// <param name="szPath"></param>
        /// <param name="nID"></param>
        /// <param name="nForce"></param>
        /// <param name="hwnd"></param>
        /// <param name="pMem"></param>
        /// <param name="nFreq"></param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PDown", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdP2PDown(string szUrl, string szPath, int nID, int nForce, IntPtr hwnd, IntPtr pMem, int nFreq);


        /// <summary>
        /// 停止
        /// </summary>
        /// <param name="nID">下载id</param>
        /// <param name="lStop">停止标记</param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PStop", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdP2PStop(int nID, int lStop);

        /// <summary>
        /// 获取文件大小
        /// </summary>
        /// <param name="szUrl"></param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PGetSize", CallingConvention = CallingConvention.Cdecl)]
        public static extern long NdP2PGetSize(string szUrl);

        /// <summary>
        /// 获取种子列表
        /// </summary>
        /// <param name="ppSeedList">种子列表</param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PGetSeedList", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdP2PGetSeedList(ref IntPtr ppSeedList);

        /// <summary>
        /// 通过种子停止种子共享
        /// </summary>
        /// <param name="szChk"></param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PStopSeedChk", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdP2PStopSeedChk(string szChk);

        /// <summary>
        /// 通过下载地址停止种子共享
        /// </summary>
        /// <param name="szPath"></param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdP2PStopSeedPath", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdP2PStopSeedPath(string szPath);

        /// <summary>
        /// 设置下载限制速度
        /// </summary>
        /// <param name="lLimit"></param>
        [DllImport("p2pdll.dll", EntryPoint = "NdSetLimitSpeed", CallingConvention = CallingConvention.Cdecl)]
        public static extern void NdSetLimitSpeed(int lLimit);

        /// <summary>
        /// 获取下载限制速度
        /// </summary>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdGetLimitSpeed", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdGetLimitSpeed();

        /// <summary>
        /// 映射UpnpPort
        /// </summary>
        /// <param name="bWait"></param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdMapUpnpPort", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdMapUpnpPort(int bWait);

        /// <summary>
        /// 删除映射UpnpPort
        /// </summary>
        /// <param name="bWait"></param>
        /// <returns></returns>
        [DllImport("p2pdll.dll", EntryPoint = "NdUnMapUpnpPort", CallingConvention = CallingConvention.Cdecl)]
        public static extern int NdUnMapUpnpPort(int bWait);

        /// <summary>
        /// Progress messages carry this ID. DownloadMsg also requires LParam to equal DOWN_FLAG.
        /// </summary>
        public const int WM_DOWNMESSAGE = 0x052C;
        public const int DOWN_FLAG = 999;

        /// <summary>
        /// P2P下载参数
        /// </summary>
        public const int FORCE_NULL = 0;//无附加
        /// <summary>
        /// -1 has every bit set, so it includes all four flags below.
        /// </summary>
        public const int FORCE_ALL = -1;//如下4个组合
        public const int FORCE_EXT_URL = 0x01; //启用从OBBS获取并增加下载地址(默认启用)
        public const int FORCE_HAS_DOWN = 0x02;  //下载已存在的文件(默认不下载)
        public const int FORCE_COVER = 0x04;  //覆盖已存在文件(默认不覆盖)
        public const int FORCE_COVER_TMP = 0x08; //覆盖已存在临时文件(默认提示任务已存在)

        /// <summary>
        /// p2p下载
        /// </summary>
        public const int STOP_DOWN = 0;     //停止下载
        /// <summary>
        /// These values are passed as NdP2PStop's lStop argument.
        /// </summary>
        public const int STOP_ALL = 1;      //停止全部(包括上传/下载)

        /// <summary>
        /// WIN32SDK内部值
        /// </summary>
        public const int WM_USER = 0x0400;

    }

}
