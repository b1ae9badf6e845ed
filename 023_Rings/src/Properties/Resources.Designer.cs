namespace PriviZo.Functions.Rings.Properties
{
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;
        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get;
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        internal static System.Drawing.Bitmap background_black
        {
            get;
        }

        internal static System.Drawing.Bitmap background_empty
        {
            get;
        }

        internal static System.Drawing.Bitmap background_white
        {
            get;
        }

        internal static System.Drawing.Bitmap background_white3
        {
            get;
        }

        internal static System.Drawing.Bitmap BottomPanel_Background
        {
            get;
        }

        internal static System.Drawing.Bitmap btn
        {
            get;
        }

        internal static System.Drawing.Bitmap btn_d
        {
            get;
        }

        internal static System.Drawing.Bitmap btn_h
        {
            get;
        }

        internal static System.Drawing.Bitmap button1
        {
            get;
        }

        internal static System.Drawing.Bitmap button1_d
        {
            get;
        }

        internal static System.Drawing.Bitmap button1_h
        {
            get;
        }

        internal static System.Drawing.Bitmap button2
        {
            get;
        }

        internal static System.Drawing.Bitmap button2_d
        {
            get;
        }

        internal static System.Drawing.Bitmap button2_h
        {
            get;
        }

        internal static System.Drawing.Bitmap close
        {
            get;
        }

        internal static System.Drawing.Bitmap close_d
        {
            get;
        }

        internal static System.Drawing.Bitmap close_h
        {
            get;
        }

        internal static System.Drawing.Bitmap icon_Rings
        {
            get;
        }

        internal static System.Drawing.Bitmap Item_Selected
        {
            get;
        }

        internal static System.Drawing.Bitmap maximize
        {
            get;
        }

        internal static System.Drawing.Bitmap maximize_d
        {
            get;
        }

        internal static System.Drawing.Bitmap maximize_h
        {
            get;
        }

        internal static System.Drawing.Bitmap minimize
        {
            get;
        }

        internal static System.Drawing.Bitmap minimize_d
        {
            get;
        }

        internal static System.Drawing.Bitmap minimize_h
        {
            get;
        }

        internal static System.Drawing.Bitmap normal
        {
            get;
        }

        internal static System.Drawing.Bitmap normal_d
        {
            get;
        }

        internal static System.Drawing.Bitmap normal_h
        {
            get;
        }
    }
}
