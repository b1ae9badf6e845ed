/*
 * Reads the system's IPv4 TCP table through GetTcpTable in iphlpapi.dll, so callers can see local
 * sockets and their states; P2PDownload uses CheckTcpInfo to find a port with no listener. Both
 * readers call GetTcpTable twice: first with no buffer to learn the size in bytes, then into an
 * unmanaged buffer of that size. They walk the buffer's rows by offset and convert ports from
 * network byte order with ntohs.
 */
using System;
using System.Runtime.InteropServices;
using System.Net;

namespace P2PDownload
{
    public static class TcpHelper
    {
        /// <summary>
        /// 连接状态
        /// </summary>
        public struct MIB_TCPROW
        {
            /// <summary>
            /// Five 4-byte fields (20 bytes) in the Win32 MIB_TCPROW order; the row walkers rely on
            /// this size.
            /// </summary>
            public int dwState;
            public int dwLocalAddr;
            public int dwLocalPort;
            public int dwRemoteAddr;
            public int dwRemotePort;
        }

        /// <summary>
        /// TCP连接列表是一个具有特定格式的重要结构
        /// </summary>
        public struct MIB_TCPTABLE
        {
            // Number of entries in the table 表中记录的数目
            public int dwNumEntries;
            /// <summary>
            /// Filled element by element by GetTcpTableInfo rather than marshalled from native
            /// memory; null when the table could not be read.
            /// </summary>
            public MIB_TCPROW[] TcpTables;
        }

        /// <summary>
        /// The numbering follows the Win32 MIB_TCP_STATE values and is compared directly with
        /// dwState.
        /// </summary>
        public static int MIB_TCP_STATE_CLOSED = 1;
        public static int MIB_TCP_STATE_LISTEN = 2;
        public static int MIB_TCP_STATE_SYN_SENT = 3;
        public static int MIB_TCP_STATE_SYN_RCVD = 4;
        public static int MIB_TCP_STATE_ESTAB = 5;
        public static int MIB_TCP_STATE_FIN_WAIT1 = 6;
        public static int MIB_TCP_STATE_FIN_WAIT2 = 7;
        public static int MIB_TCP_STATE_CLOSE_WAIT = 8;
        public static int MIB_TCP_STATE_CLOSING = 9;
        public static int MIB_TCP_STATE_LAST_ACK = 10;
        public static int MIB_TCP_STATE_TIME_WAIT = 11;
        public static int MIB_TCP_STATE_DELETE_TCB = 12;

        /// <summary>
        /// 获得TCP/IP本地连接情况
        /// </summary>
        /// <param name="pTcpTable">用来存储当前连接的结构指针的指针</param>
        /// <param name="pdwSize">表的大小</param>
        /// <param name="bOrder">是否对表排序</param>
        /// <returns>为零表示成功</returns>
        [DllImport("iphlpapi.dll")]
        static extern int GetTcpTable(IntPtr pTcpTable, ref int pdwSize, bool bOrder);


        [DllImport("Ws2_32.dll")]
        static extern ushort ntohs(ushort netshort);  //字节顺序转换


        /// <summary>
        /// 获取ip地址
        /// </summary>
        /// <param name="ipAddrs"></param>
        /// <returns></returns>
        public static string GetIpAddress(long ipAddrs)
        {
            // IPAddress rejects values outside 0 to 0xFFFFFFFF, such as a negative int widened to
            // long; in that case the raw number comes back as text.
            try
            {
                IPAddress ipAdd = new IPAddress(ipAddrs);
                return ipAdd.ToString();
            }catch
            {
                return ipAddrs.ToString();
            }
        }

        /// <summary>
        /// 获取TCP端口连接信息
        /// </summary>
        /// <returns></returns>
        public static MIB_TCPTABLE GetTcpTableInfo()
        {

            //开辟目标首地址

            IntPtr buffer = IntPtr.Zero;

            // Holds a size in bytes: the first call, made with no buffer, writes the needed size
            // here.
            int nEntries = 0;
            MIB_TCPTABLE table;
            table = new MIB_TCPTABLE();
            table.dwNumEntries = 0;
            table.TcpTables = null;

            //获取内存缓冲区大小
            GetTcpTable(buffer, ref nEntries, false);


            // A size of 0 means nothing was learned, so the empty table, with TcpTables null, is
            // returned.
            if (nEntries == 0)
            {
                return table;
            }
            // Allocates exactly the reported byte count; if the table grew before the second call,
            // that call returns nonzero and the check below handles it.
            buffer = Marshal.AllocHGlobal(nEntries);

            //每次接收TCP端口数据大小
            int EntrySize = Marshal.SizeOf(typeof(MIB_TCPROW));

            //获取本次大小
            int nlength = (int)Math.Ceiling((double)(nEntries - 4) / (double)EntrySize);

            // Get the MIB table
            if (GetTcpTable(buffer, ref nEntries, false) != 0)
            {
                Marshal.FreeHGlobal(buffer);
                return table;
            }
            // No more rows than the table's own count, which can be fewer than the size allows.
            nlength = Math.Min(nlength, Marshal.ReadInt32(buffer));
            // For example, a 104-byte buffer holds the 4-byte count plus (104 - 4) / 20 = 5 rows,
            // capped by the count read from the buffer's first 4 bytes.
            table.TcpTables = new MIB_TCPROW[nlength];

            for (int i = 0; i < nlength; i++)
            {
                // Row i starts after the 4-byte count.
                IntPtr ptrRow = new IntPtr(buffer.ToInt64() + 4 + i * EntrySize);

                MIB_TCPROW OneTCpTable;

                OneTCpTable = new MIB_TCPROW();
                OneTCpTable = (MIB_TCPROW)Marshal.PtrToStructure(ptrRow, typeof(MIB_TCPROW)); // Get this entry

                // Unfortunately port numbers are in network byte order and need conversion, sigh...



                OneTCpTable.dwLocalPort = ntohs((ushort)OneTCpTable.dwLocalPort);
                OneTCpTable.dwRemotePort = ntohs((ushort)OneTCpTable.dwRemotePort);
                table.TcpTables[i] = OneTCpTable;

            }

            Marshal.FreeHGlobal(buffer);
            // The number of rows actually copied, which can be below the count the table reported.
            table.dwNumEntries = nlength;
            return table;
        }


        /// <summary>
        /// 检查某一端口是否被占用
        /// </summary>
        /// <param name="port">需要检查的端口号</param>
        /// <param name="state">端口状态</param>
        /// <returns></returns>
        public static bool CheckTcpInfo(int port, int state)
        {
            // Returns true as soon as a row has the given local port in the given state. An empty
            // or unreadable table gives false, which InitP2p treats as a free port. The finally
            // block frees the buffer on every exit, including the early returns.
            IntPtr buffer = IntPtr.Zero;
            try
            {
                int nEntries = 0;
                //获取内存缓冲区大小
                GetTcpTable(buffer, ref nEntries, false);


                if (nEntries == 0)
                {
                    return false;
                }

                buffer = Marshal.AllocHGlobal(nEntries);
                //每次接收TCP端口数据大小
                int EntrySize = Marshal.SizeOf(typeof(MIB_TCPROW));

                int nlength = (int)Math.Ceiling((double)(nEntries - 4) / (double)EntrySize);

                //检查接收是否成功
                if (GetTcpTable(buffer, ref nEntries, false) != 0)
                {
                    return false;
                }
                nlength = Math.Min(nlength, Marshal.ReadInt32(buffer));

                for (int i = 0; i < nlength; i++)
                {
                    IntPtr ptrRow = new IntPtr(buffer.ToInt64() + 4 + i * EntrySize);

                    MIB_TCPROW row;

                    row = new MIB_TCPROW();

                    row = (MIB_TCPROW)Marshal.PtrToStructure(ptrRow, typeof(MIB_TCPROW));
                    // Only the low 16 bits of the field hold the port; the ushort cast drops the
                    // rest before the bytes are swapped.
                    row.dwLocalPort = ntohs((ushort)row.dwLocalPort);
                    row.dwRemotePort = ntohs((ushort)row.dwRemotePort);
                    if (row.dwLocalPort == port && row.dwState == state)
                    {
                        return true;
                    }
                }
                return false;
            }
            finally
            {
                if (buffer != IntPtr.Zero)
                {
                    Marshal.FreeHGlobal(buffer);
                }
            }
        }
    }
}
