namespace PriviZo.Functions.Notes.Properties {
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("PriviZo.Functions.Notes.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static System.Drawing.Bitmap background_black {
            get;
        }
        
        internal static System.Drawing.Bitmap background_empty {
            get;
        }
        
        internal static System.Drawing.Bitmap background_white {
            get;
        }
        
        internal static System.Drawing.Bitmap BottomPanel_Background {
            get;
        }
        
        internal static System.Drawing.Bitmap btn {
            get;
        }
        
        internal static System.Drawing.Bitmap btn_d {
            get;
        }
        
        internal static System.Drawing.Bitmap btn_h {
            get;
        }
        
        internal static System.Drawing.Bitmap button1 {
            get;
        }
        
        internal static System.Drawing.Bitmap button1_d {
            get;
        }
        
        internal static System.Drawing.Bitmap button1_h {
            get;
        }
        
        internal static System.Drawing.Bitmap button2 {
            get;
        }
        
        internal static System.Drawing.Bitmap button2_d {
            get;
        }
        
        internal static System.Drawing.Bitmap button2_h {
            get;
        }
        
        internal static System.Drawing.Bitmap close {
            get;
        }
        
        internal static System.Drawing.Bitmap close_d {
            get;
        }
        
        internal static System.Drawing.Bitmap close_h {
            get;
        }
        
        internal static System.Drawing.Bitmap icon_Notes {
            get;
        }
        
        internal static System.Drawing.Bitmap Item_Selected {
            get;
        }
        
        internal static System.Drawing.Bitmap minimize {
            get;
        }
        
        internal static System.Drawing.Bitmap minimize_d {
            get;
        }
        
        internal static System.Drawing.Bitmap minimize_h {
            get;
        }
        
        internal static System.Drawing.Bitmap notes16_16 {
            get;
        }
        
        internal static System.Drawing.Bitmap Search {
            get;
        }
        
        internal static System.Drawing.Bitmap SearchMore {
            get;
        }
        
        internal static System.Drawing.Bitmap SelectAll {
            get;
        }
        
        internal static System.Drawing.Bitmap SelectInv {
            get;
        }
        
        internal static System.Drawing.Bitmap SelectNone {
            get;
        }
        
        internal static System.Drawing.Bitmap StatusBar_Background1 {
            get;
        }
    }
}
