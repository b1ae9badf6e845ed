#pragma warning disable 1591

namespace PriviZo.Functions.Photos.Properties {
    /// <summary>
    ///   ָһǿ͵Դࡣ
    /// </summary>
    // ಢԴһ StronglyTypedResourceBuilder
    // ˳һĲͨɾۻ ResGen
    // ʹ /str ѡ VisualStudio ˵
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   ʹô档 
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("PriviZo.Functions.Photos.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   滻ǰ̵ĵǰ CurrentUICulture  
        ///   ԴҲʹ˲ԡ
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap background_black {
            get {
                object obj = ResourceManager.GetObject("background_black", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap background_empty {
            get {
                object obj = ResourceManager.GetObject("background_empty", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap background_white {
            get {
                object obj = ResourceManager.GetObject("background_white", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap bg {
            get {
                object obj = ResourceManager.GetObject("bg", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap BottomPanel_Background {
            get {
                object obj = ResourceManager.GetObject("BottomPanel_Background", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap btn {
            get {
                object obj = ResourceManager.GetObject("btn", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap btn_d {
            get {
                object obj = ResourceManager.GetObject("btn_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap btn_h {
            get {
                object obj = ResourceManager.GetObject("btn_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap btnbg {
            get {
                object obj = ResourceManager.GetObject("btnbg", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap btnUpLoadbg {
            get {
                object obj = ResourceManager.GetObject("btnUpLoadbg", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Button_AlbumList {
            get {
                object obj = ResourceManager.GetObject("Button_AlbumList", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Button_AlbumList_Checked {
            get {
                object obj = ResourceManager.GetObject("Button_AlbumList_Checked", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Button_List {
            get {
                object obj = ResourceManager.GetObject("Button_List", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Button_List_Checked {
            get {
                object obj = ResourceManager.GetObject("Button_List_Checked", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap button1 {
            get {
                object obj = ResourceManager.GetObject("button1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap button1_d {
            get {
                object obj = ResourceManager.GetObject("button1_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap button1_h {
            get {
                object obj = ResourceManager.GetObject("button1_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap button2 {
            get {
                object obj = ResourceManager.GetObject("button2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap button2_d {
            get {
                object obj = ResourceManager.GetObject("button2_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap button2_h {
            get {
                object obj = ResourceManager.GetObject("button2_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///    Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Buuton_Albums {
            get {
                object obj = ResourceManager.GetObject("Buuton_Albums", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///    Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Buuton_Albums_d {
            get {
                object obj = ResourceManager.GetObject("Buuton_Albums_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///    Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Buuton_ConverFlow {
            get {
                object obj = ResourceManager.GetObject("Buuton_ConverFlow", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///    Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Buuton_ConverFlow_d {
            get {
                object obj = ResourceManager.GetObject("Buuton_ConverFlow_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap CameraLandscape {
            get {
                object obj = ResourceManager.GetObject("CameraLandscape", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap close {
            get {
                object obj = ResourceManager.GetObject("close", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap close_d {
            get {
                object obj = ResourceManager.GetObject("close_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap close_h {
            get {
                object obj = ResourceManager.GetObject("close_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap f_Install {
            get {
                object obj = ResourceManager.GetObject("f_Install", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap highlight {
            get {
                object obj = ResourceManager.GetObject("highlight", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap home_bt {
            get {
                object obj = ResourceManager.GetObject("home_bt", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap home_bt_d {
            get {
                object obj = ResourceManager.GetObject("home_bt_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap home_bt_h {
            get {
                object obj = ResourceManager.GetObject("home_bt_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap icon_Photos {
            get {
                object obj = ResourceManager.GetObject("icon_Photos", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Item_Selected {
            get {
                object obj = ResourceManager.GetObject("Item_Selected", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap left_bt {
            get {
                object obj = ResourceManager.GetObject("left_bt", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap left_bt_d {
            get {
                object obj = ResourceManager.GetObject("left_bt_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap left_bt_h {
            get {
                object obj = ResourceManager.GetObject("left_bt_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap maximize {
            get {
                object obj = ResourceManager.GetObject("maximize", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap maximize_d {
            get {
                object obj = ResourceManager.GetObject("maximize_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap maximize_h {
            get {
                object obj = ResourceManager.GetObject("maximize_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap minimize {
            get {
                object obj = ResourceManager.GetObject("minimize", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap minimize_d {
            get {
                object obj = ResourceManager.GetObject("minimize_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap minimize_h {
            get {
                object obj = ResourceManager.GetObject("minimize_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap normal {
            get {
                object obj = ResourceManager.GetObject("normal", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap normal_d {
            get {
                object obj = ResourceManager.GetObject("normal_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap normal_h {
            get {
                object obj = ResourceManager.GetObject("normal_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap panel {
            get {
                object obj = ResourceManager.GetObject("panel", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ byte[]
        /// </summary>
        internal static byte[] PCSuiteEventPlace {
            get {
                object obj = ResourceManager.GetObject("PCSuiteEventPlace", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        /// <summary>
        ///   ģ byte[]
        /// </summary>
        internal static byte[] Photo_Database {
            get {
                object obj = ResourceManager.GetObject("Photo_Database", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap photoBar {
            get {
                object obj = ResourceManager.GetObject("photoBar", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap place {
            get {
                object obj = ResourceManager.GetObject("place", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Refresh_bt {
            get {
                object obj = ResourceManager.GetObject("Refresh_bt", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Refresh_bt_d {
            get {
                object obj = ResourceManager.GetObject("Refresh_bt_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Refresh_bt_h {
            get {
                object obj = ResourceManager.GetObject("Refresh_bt_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap right {
            get {
                object obj = ResourceManager.GetObject("right", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap right_bt {
            get {
                object obj = ResourceManager.GetObject("right_bt", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap right_bt_d {
            get {
                object obj = ResourceManager.GetObject("right_bt_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap right_bt_h {
            get {
                object obj = ResourceManager.GetObject("right_bt_h", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap RotateLeft {
            get {
                object obj = ResourceManager.GetObject("RotateLeft", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap RotateRight {
            get {
                object obj = ResourceManager.GetObject("RotateRight", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap SelectAll {
            get {
                object obj = ResourceManager.GetObject("SelectAll", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap SelectInv {
            get {
                object obj = ResourceManager.GetObject("SelectInv", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap SelectNone {
            get {
                object obj = ResourceManager.GetObject("SelectNone", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ byte[]
        /// </summary>
        internal static byte[] selPhonePic {
            get {
                object obj = ResourceManager.GetObject("selPhonePic", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_close {
            get {
                object obj = ResourceManager.GetObject("slidectrl_close", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_close_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_close_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_edit {
            get {
                object obj = ResourceManager.GetObject("slidectrl_edit", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_edit_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_edit_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_fit {
            get {
                object obj = ResourceManager.GetObject("slidectrl_fit", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_fit_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_fit_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_original {
            get {
                object obj = ResourceManager.GetObject("slidectrl_original", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_original_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_original_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_prev {
            get {
                object obj = ResourceManager.GetObject("slidectrl_prev", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_prev_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_prev_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_right {
            get {
                object obj = ResourceManager.GetObject("slidectrl_right", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_right_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_right_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_rotateCCW {
            get {
                object obj = ResourceManager.GetObject("slidectrl_rotateCCW", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_rotateCCW_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_rotateCCW_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_rotateCW {
            get {
                object obj = ResourceManager.GetObject("slidectrl_rotateCW", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_rotateCW_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_rotateCW_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_save {
            get {
                object obj = ResourceManager.GetObject("slidectrl_save", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_save_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_save_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_trash {
            get {
                object obj = ResourceManager.GetObject("slidectrl_trash", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_trash_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_trash_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_ZoomIn {
            get {
                object obj = ResourceManager.GetObject("slidectrl_ZoomIn", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_ZoomIn_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_ZoomIn_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_ZoomOut {
            get {
                object obj = ResourceManager.GetObject("slidectrl_ZoomOut", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap slidectrl_ZoomOut_d {
            get {
                object obj = ResourceManager.GetObject("slidectrl_ZoomOut_d", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap Split_Button {
            get {
                object obj = ResourceManager.GetObject("Split_Button", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap StatusBar_Background1 {
            get {
                object obj = ResourceManager.GetObject("StatusBar_Background1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap StatusBar_Background2 {
            get {
                object obj = ResourceManager.GetObject("StatusBar_Background2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap title_bg {
            get {
                object obj = ResourceManager.GetObject("title_bg", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap TitleBar {
            get {
                object obj = ResourceManager.GetObject("TitleBar", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap titleBG {
            get {
                object obj = ResourceManager.GetObject("titleBG", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap turnleft {
            get {
                object obj = ResourceManager.GetObject("turnleft", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap turnright {
            get {
                object obj = ResourceManager.GetObject("turnright", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   ģ Bitmap
        /// </summary>
        internal static System.Drawing.Bitmap updating {
            get {
                object obj = ResourceManager.GetObject("updating", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}

#pragma warning restore 1591
