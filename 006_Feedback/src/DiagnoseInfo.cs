/*
 * Carries and renders the feedback report. UserWriteInfo holds what the user types, and
 * DiagnoseInfo holds the machine, suite, phone, crash and file-hash data along with the user's
 * input. Both are marked Serializable, so every object they reference, including the Exception and
 * the PhoneInfo, has to serialize as well. ToString appends one labelled entry per field through
 * Common.FormatInfo. It then adds a block for the phone, one for the exception, one for the user's
 * input and one for the file hashes, and skips each block whose object is null.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace Feedback
{
    /// <summary>
    /// Program.Main matches its first argument against these names, ignoring case; Default stays
    /// when none matches. ToString writes the member name into the report.
    /// </summary>
    public enum PhoneKind
    {
        Default,
        iPhone,
        Wm
    }

    /// <summary>
    /// The contact route the user prefers; the report writes its member name under "Contact by:".
    /// </summary>
    public enum UserLinkKind
    {
        Email,
        Phone,
        QQ
    }

    /// <summary>
    /// What the user writes in the feedback form: the description and how to be reached.
    /// </summary>
    [Serializable]
    public class UserWriteInfo
    {
        public string UserName;
        public string PhNo;
        public string QQ;
        public string Email;
        public string Remark;
        public UserLinkKind LinkKind;
        /// <summary>
        /// Kept as the text typed, not parsed; it is reported under "Best time:".
        /// </summary>
        public string LinkDate;
    }

    /// <summary>
    /// The diagnostic report: the machine, the suite's versions, the last crash, the phone and the
    /// hashes of the suite's files. It is mailed serialized; ToString renders it for the form.
    /// </summary>
    [Serializable]
    public class DiagnoseInfo
    {
        public PhoneKind PhoneKind;
        public string Date;
        public string PcOS;
        public string IeEdition;
        public string PcTotalPhys;
        public string PcAvailPhys;
        public string NdInstallVersion;
        public string NdUpdateVersion;
        /// <summary>
        /// Null when there was no crash; the exception block is then left out.
        /// </summary>
        public Exception ExcepInstance;
        /// <summary>
        /// Its run-time type picks the extra lines: IPhoneInfo adds firmware, system and iTunes
        /// lines, WmPhoneInfo adds the Windows Mobile version and model.
        /// </summary>
        public PhoneInfoBase PhoneInfo;
        /// <summary>
        /// Written with key and value swapped: each value becomes the label and its key the text.
        /// The "." key is special and must be present.
        /// </summary>
        public Dictionary<string, string> FileHashCode;
        public UserWriteInfo UserWriteInfo;

        public override string ToString()
        {
            StringBuilder report = new StringBuilder();
            report.Append(Common.FormatInfo("Date:", Date));
            report.Append(Common.FormatInfo("Phone kind:", PhoneKind.ToString()));
            report.Append(Common.FormatInfo("Operating system:", PcOS));
            report.Append(Common.FormatInfo("Internet Explorer:", IeEdition));
            report.Append(Common.FormatInfo("Physical memory:", PcTotalPhys));
            report.Append(Common.FormatInfo("Available memory:", PcAvailPhys));
            report.Append(Common.FormatInfo("Installed version:", NdInstallVersion));
            report.Append(Common.FormatInfo("Updated version:", NdUpdateVersion));
            // Each as cast gives null when PhoneInfo is null or of another type, so the matching
            // block below is skipped.
            IPhoneInfo iPhone = PhoneInfo as IPhoneInfo;
            WmPhoneInfo wm = PhoneInfo as WmPhoneInfo;
            if (PhoneInfo != null)
            {
                report.Append(Common.FormatInfo("Phone serial:", PhoneInfo.PhoneSerial));
                report.Append(Common.FormatInfo("Daemon version:", PhoneInfo.DaemonVersion));
            }
            if (iPhone != null)
            {
                report.Append(Common.FormatInfo("Firmware version:", iPhone.FirmwareVersion));
                report.Append(Common.FormatInfo("System information:", iPhone.SysInfo));
                report.Append(Common.FormatInfo("iTunes version:", iPhone.ITunesVersion));
            }
            if (wm != null)
            {
                report.Append(Common.FormatInfo("Windows Mobile version:", wm.WMVersion));
                report.Append(Common.FormatInfo("Model:", wm.Trademark));
            }
            if (ExcepInstance != null)
            {
                report.Append(Common.FormatInfo("Exception:", ExcepInstance.GetType().FullName));
                report.Append(Common.FormatInfo("Message:", ExcepInstance.Message));
                report.Append(Common.FormatInfo("Stack trace:", ExcepInstance.StackTrace));
            }
            if (UserWriteInfo != null)
            {
                report.Append(Common.FormatInfo("Name:", UserWriteInfo.UserName));
                report.Append(Common.FormatInfo("Contact by:", UserWriteInfo.LinkKind.ToString()));
                report.Append(Common.FormatInfo("Email:", UserWriteInfo.Email));
                report.Append(Common.FormatInfo("Phone:", UserWriteInfo.PhNo));
                report.Append(Common.FormatInfo("QQ:", UserWriteInfo.QQ));
                report.Append(Common.FormatInfo("Best time:", UserWriteInfo.LinkDate));
                report.Append(Common.FormatInfo("Description:", UserWriteInfo.Remark));
            }
            if (FileHashCode != null)
            {
                // The "." entry is written first; a dictionary without that key throws
                // KeyNotFoundException here.
                report.Append(Common.FormatInfo("Files:", FileHashCode["."]));
                foreach (KeyValuePair<string, string> file in FileHashCode)
                {
                    // Skips "." because it was already written above the loop.
                    if (file.Key != ".")
                    {
                        report.Append(Common.FormatInfo(file.Value, file.Key));
                    }
                }
            }
            return report.ToString();
        }
    }
}
