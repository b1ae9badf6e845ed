namespace Feedback.Properties {
    /// <summary>
    /// The feedback program's resources: the language packs (key=value lines) and the header images.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class Resources {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Resources() {
        }

        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("Feedback.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static string en_US {
            get { return ResourceManager.GetString("en-US", resourceCulture); }
        }

        internal static string zh_CN {
            get { return ResourceManager.GetString("zh-CN", resourceCulture); }
        }

        internal static string zh_TW {
            get { return ResourceManager.GetString("zh-TW", resourceCulture); }
        }

        internal static global::System.Drawing.Bitmap img_information {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("img_information", resourceCulture); }
        }

        internal static global::System.Drawing.Bitmap img_question {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("img_question", resourceCulture); }
        }
    }
}
