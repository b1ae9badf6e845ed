/*
 * Plain holder for one message group: addresses, message ids, group id and type, newest message
 * id, unread count, hash and prefix address; both lists start null.
 */
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{
    public class SMSInfoClass
    {
        public List<string> AddressList = null;
        public List<int> MsgIdList = null; //为分组方便，MsgIdList是递减排列的，其中的第一个数为最大值即最新的消息Id。
        public int GroupID;
        public MessageGroupType GroupType;
        public int NewestMsgID;
        public int UnreadCount;
        public long Hash; //该组联系人的hash值
        public string IncludePrefixAddress;
    }
}
