namespace PriviZo.Functions.Theme
{
    /// <summary>
    /// 文件解析错误类型
    /// </summary>
    public enum ErrorCode
    {
        /// <summary>
        /// Right is value zero, so an unset ErrorCode reads as success.
        /// </summary>
        Right, //解析文件正确
        XmlError, //xml格式不正确
        ReadPhoneIconInfoError,//读取手机图标信息错误

        FileNotExists, //文件不存在
    }
}
