using System;
using System.Runtime.InteropServices;
using System.Text;

namespace AlnoNo {
	/// <summary>
	/// AlnoNo .NET wrapper class.
	/// </summary>
	public class Toolkit {
		// Property IDs
		private const int APTK_prop_TK_First = 3001;
		private const int APTK_prop_TK_L_AddBookmarks = 3001;
		private const int APTK_prop_TK_L_AutoCompress = 3002;
		private const int APTK_prop_TK_L_CompressImages = 3003;
		private const int APTK_prop_TK_L_DebugMode = 3004;
		private const int APTK_prop_TK_L_DoFormFormatting = 3005;
		private const int APTK_prop_TK_L_DoNotDeleteImageField = 3006;
		private const int APTK_prop_TK_L_FlattenRemainingFormFields = 3007;
		private const int APTK_prop_TK_L_InputCanAssemble = 3008;
		private const int APTK_prop_TK_L_InputCanCopy = 3009;
		private const int APTK_prop_TK_L_InputCanEdit = 3010;
		private const int APTK_prop_TK_L_InputCanFillInFormFields = 3011;
		private const int APTK_prop_TK_L_InputCanMakeAccessible = 3012;
		private const int APTK_prop_TK_L_InputCanModify = 3013;
		private const int APTK_prop_TK_L_InputCanPrint = 3014;
		private const int APTK_prop_TK_L_InputCanReproduce = 3015;
		private const int APTK_prop_TK_L_ReadOnlyOnMerge = 3016;
		private const int APTK_prop_TK_L_RemoveDuplicateObjects = 3017;
		private const int APTK_prop_TK_L_RemoveWhiteSpace = 3018;
		private const int APTK_prop_TK_L_FingerprintOutputFile = 3019;
		private const int APTK_prop_TK_L_SpecialFlags = 3020;
		private const int APTK_prop_TK_L_JPEGMemoryAllocationSize = 3021;
		private const int APTK_prop_TK_L_MemoryFileAllocationSize = 3022;
		private const int APTK_prop_TK_L_NeedAppearances = 3023;
		private const int APTK_prop_TK_L_CountObjects = 3024;
		private const int APTK_prop_TK_L_GetRootObject = 3025;
		private const int APTK_prop_TK_L_EncryptionError = 3026;
		private const int APTK_prop_TK_VD_ClearHeaderInfo = 3027;
		private const int APTK_prop_TK_VD_ClearLogosAndImages = 3028;
		private const int APTK_prop_TK_VD_ClearQueries = 3029;
		private const int APTK_prop_TK_VD_CloseInputFile = 3030;
		private const int APTK_prop_TK_VD_CloseOutputFile = 3031;
		private const int APTK_prop_TK_VD_ForceColorReset = 3032;
		private const int APTK_prop_TK_VD_ForceHeaderColorReset = 3033;
		private const int APTK_prop_TK_VD_GotoNextBookmarkLevel = 3034;
		private const int APTK_prop_TK_VD_GotoPreviousBookmarkLevel = 3035;
		private const int APTK_prop_TK_VD_NewPage = 3036;
		private const int APTK_prop_TK_VD_PrintLogo = 3037;
		private const int APTK_prop_TK_VD_ResetFormFields = 3038;
		private const int APTK_prop_TK_VD_ResetHeaderTextColor = 3039;
		private const int APTK_prop_TK_VD_ResetTextColor = 3040;
		private const int APTK_prop_TK_F_MaxAutoMultiLineSize = 3041;
		private const int APTK_prop_TK_F_MultilineSpacing = 3042;
		private const int APTK_prop_TK_F_OutputPageHeight = 3043;
		private const int APTK_prop_TK_F_OutputPageWidth = 3044;
		private const int APTK_prop_TK_F_WordSpacing = 3045;
		private const int APTK_prop_TK_F_WordWrapBuffer = 3046;
		private const int APTK_prop_TK_F_CharSpacing = 3047;
		private const int APTK_prop_TK_I_CurrentLogoNumber = 3048;
		private const int APTK_prop_TK_I_CountFormFields = 3049;
		private const int APTK_prop_TK_I_BBHeight = 3050;
		private const int APTK_prop_TK_I_BBLeft = 3051;
		private const int APTK_prop_TK_I_BBTop = 3052;
		private const int APTK_prop_TK_I_BBWidth = 3053;
		private const int APTK_prop_TK_I_FormNumbering = 3054;
		private const int APTK_prop_TK_I_ImageRotation = 3055;
		private const int APTK_prop_TK_I_InputKeySize = 3056;
		private const int APTK_prop_TK_I_FlattenedRotation = 3057;
		private const int APTK_prop_TK_I_DefaultDBMergeFlag = 3058;
		private const int APTK_prop_TK_I_HeaderRotation = 3059;
		private const int APTK_prop_TK_I_HeaderTextBackground = 3060;
		private const int APTK_prop_TK_I_HeaderTextFillMode = 3061;
		private const int APTK_prop_TK_I_OutputRotation = 3062;
		private const int APTK_prop_TK_I_TextFillMode = 3063;
		private const int APTK_prop_TK_I_TextRotation = 3064;
		private const int APTK_prop_TK_S_PDFVersion = 3065;
		private const int APTK_prop_TK_S_RelatedQuerySeparator = 3066;
		private const int APTK_prop_TK_S_SetInputBookmark = 3067;
		private const int APTK_prop_TK_S_UseMapFile = 3068;
		private const int APTK_prop_TK_S_WriteFingerprint = 3069;
		private const int APTK_prop_TK_S_Author = 3070;
		private const int APTK_prop_TK_S_CreateDate = 3071;
		private const int APTK_prop_TK_S_Creator = 3072;
		private const int APTK_prop_TK_S_Keywords = 3073;
		private const int APTK_prop_TK_S_ModDate = 3074;
		private const int APTK_prop_TK_S_Producer = 3076;
		private const int APTK_prop_TK_S_Subject = 3078;
		private const int APTK_prop_TK_S_Title = 3079;
		private const int APTK_prop_TK_S_ToolkitVersion = 3080;
		private const int APTK_prop_TK_S_UniqueFileName = 3081;
		private const int APTK_prop_TK_S_OutputByteStream = 3082;
		private const int APTK_prop_TK_L_S_IsFileLinearized = 3083;
		private const int APTK_prop_TK_L_S_IsFingerprintValid = 3084;
		private const int APTK_prop_TK_L_S_DeleteFile = 3085;
		private const int APTK_prop_TK_L_S_GetPDFInfo = 3086;
		private const int APTK_prop_TK_L_S_NumPages = 3087;
		private const int APTK_prop_TK_L_S_OpenOutputFile = 3088;
		private const int APTK_prop_TK_L_S_LoadDBMapFile = 3089;
		private const int APTK_prop_TK_L_S_SaveMemoryToDisk = 3090;
		private const int APTK_prop_TK_I_S_OpenInputFile = 3091;
		private const int APTK_prop_TK_S_S_GetCustomDocInfo = 3092;
		private const int APTK_prop_TK_S_S_GetFormFieldDataByName = 3093;
		private const int APTK_prop_TK_L_L_GetObject = 3094;
		private const int APTK_prop_TK_L_L_Obj_AttrVal = 3095;
		private const int APTK_prop_TK_L_L_Val_IsDict = 3096;
		private const int APTK_prop_TK_L_L_Val_IsRef = 3097;
		private const int APTK_prop_TK_L_L_Val_IsString = 3098;
		private const int APTK_prop_TK_L_L_Val_IsArray = 3099;
		private const int APTK_prop_TK_L_L_Val_IsNum = 3100;
		private const int APTK_prop_TK_L_L_Val_GetDict = 3101;
		private const int APTK_prop_TK_L_L_Val_HasStream = 3102;
		private const int APTK_prop_TK_L_L_Val_GetNumVal = 3103;
		private const int APTK_prop_TK_L_L_Val_GetStreamLength = 3104;
		private const int APTK_prop_TK_L_L_Val_GetFirstElem = 3105;
		private const int APTK_prop_TK_L_L_Val_GetNextElem = 3106;
		private const int APTK_prop_TK_L_L_Obj_GetKind = 3107;
		private const int APTK_prop_TK_L_L_Obj_GetFileOffset = 3108;
		private const int APTK_prop_TK_L_L_Obj_GetSize = 3109;
		private const int APTK_prop_TK_L_L_Obj_GetResourcesForPage = 3110;
		private const int APTK_prop_TK_F_S_GetHeaderTextWidth = 3111;
		private const int APTK_prop_TK_F_S_GetTextWidth = 3112;
		private const int APTK_prop_TK_L_S_S_ImageToPDF = 3113;
		private const int APTK_prop_TK_L_S_S_JPEGToPDF = 3114;
		private const int APTK_prop_TK_L_S_S_TIFFToPDF = 3115;
		private const int APTK_prop_TK_L_S_F_F_F_F_L_PrintImage = 3116;
		private const int APTK_prop_TK_L_S_F_F_F_F_L_PrintJPEG = 3117;
		private const int APTK_prop_TK_L_S_F_F_F_F_L_PrintTIFF = 3118;
		private const int APTK_prop_TK_L_S_F_F_F_F_L_SetHeaderImage = 3119;
		private const int APTK_prop_TK_L_S_F_F_F_F_L_SetHeaderJPEG = 3120;
		private const int APTK_prop_TK_L_S_F_F_F_F_L_SetHeaderTIFF = 3121;
		private const int APTK_prop_TK_VD_S_AddTextBookmark = 3122;
		private const int APTK_prop_TK_VD_S_DeleteFormField = 3123;
		private const int APTK_prop_TK_VD_S_AddPostscriptComment = 3124;
		private const int APTK_prop_TK_VD_S_SetDBInputTemplate = 3125;
		private const int APTK_prop_TK_VD_S_SetDBMultiRowSeparator = 3126;
		private const int APTK_prop_TK_I_S_F_SetFlattenedFont = 3127;
		private const int APTK_prop_TK_I_S_F_SetFont = 3128;
		private const int APTK_prop_TK_I_S_F_SetHeaderFont = 3129;
		private const int APTK_prop_TK_VD_S_S_I_SetInputPasswords = 3130;
		private const int APTK_prop_TK_VD_S_S_I_SetFormFieldData = 3131;
		private const int APTK_prop_TK_VD_S_S_I_ConvertColorspace = 3132;
		private const int APTK_prop_TK_VD_S_S_I_SetRegistrationCode = 3133;
		private const int APTK_prop_TK_VD_S_S_I_SetCustomDocInfo = 3134;
		private const int APTK_prop_TK_VD_I_I_I_I_SetTextColor = 3135;
		private const int APTK_prop_TK_VD_I_I_I_I_SetTextColorCMYK = 3136;
		private const int APTK_prop_TK_VD_I_I_I_I_SetTextStrokeColor = 3137;
		private const int APTK_prop_TK_VD_I_I_I_I_SetTextStrokeColorCMYK = 3138;
		private const int APTK_prop_TK_VD_I_I_I_I_SetHeaderTextColor = 3139;
		private const int APTK_prop_TK_VD_I_I_I_I_SetHeaderTextColorCMYK = 3140;
		private const int APTK_prop_TK_VD_I_I_I_I_SetHeaderTextStrokeColor = 3141;
		private const int APTK_prop_TK_VD_I_I_I_I_SetHeaderTextStrokeColorCMYK = 3142;
		private const int APTK_prop_TK_VD_I_I_I_I_I_I_I_I_I_SetFlattenedColorInfo = 3143;
		private const int APTK_prop_TK_VD_I_I_I_I_I_I_I_I_I_SetFlattenedColorInfoCMYK = 3144;
		private const int APTK_prop_TK_L_L_GetPageNbrForObject = 3145;
		private const int APTK_prop_TK_L_OutputLinearized = 3146;
		private const int APTK_prop_TK_L_PDFAloud = 3147;
		private const int APTK_prop_TK_L_PDFAloud_Remaining = 3148;
		private const int APTK_prop_TK_L_PDFAloud_Current = 3149;
		private const int APTK_prop_TK_L_PDFAloud_LicensedCount = 3150;
		private const int APTK_prop_TK_F_MinAutoMultiLineSize = 3151;
		private const int APTK_prop_TK_L_SubsetFonts = 3152;
		private const int APTK_prop_TK_S_ClipText = 3153;
		private const int APTK_prop_TK_F_HeightPrinted = 3154;
		private const int APTK_prop_TK_S_L_ExportComments = 3155;
		private const int APTK_prop_TK_S_L_Metadata = 3156;
		private const int APTK_prop_Last = 5000;

		internal int m_Toolkit;
		internal InputFields m_InFields;

		/// <summary>
		/// Class constructor. This function must be called prior to using any other API function.
		/// </summary>
		public Toolkit() {
			m_Toolkit = 0;
			m_Toolkit = ToolkitWrapper.APTK_Initialize();
		}
		
	    /// <summary>
		/// Class destructor. It cleans up the memory allocated in initialize.
		/// </summary>
		~Toolkit() {
			ToolkitWrapper.APTK_Destroy(m_Toolkit);
		}
		
		///<summary>
		/// If true, bookmarks found in the input documents are added to the output document when using MergeFile.
		/// </summary>
		public int AddBookmarks {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_AddBookmarks);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_AddBookmarks, value);
			}
		}
		
		///<summary>
		/// Gets or sets the author name.
		/// </summary>
		public string Author {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_Author);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_Author, value);
			}
		}
		
		///<summary>
		/// Height of the bounding box in points.
		/// </summary>
		public short BBHeight {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBHeight);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBHeight, value);
			}
		}
		
		///<summary>
		/// Left position of the bounding box in points.
		/// </summary>
		public short BBLeft {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBLeft);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBLeft, value);
			}
		}
		
		///<summary>
		/// Top position of the bounding box in points.
		/// </summary>
		public short BBTop {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBTop);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBTop, value);
			}
		}
		
		///<summary>
		/// Width of the bounding box in points.
		/// </summary>
		public short BBWidth {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBWidth);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_BBWidth, value);
			}
		}
		
		///<summary>
		/// Gets or sets the clip text setting used when text is printed.
		/// </summary>
		public string ClipText {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_ClipText);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_ClipText, value);
			}
		}
		
		///<summary>
		/// Spacing in points between each character when printing text to a form.
		/// </summary>
		public float CharSpacing {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_CharSpacing);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_CharSpacing, value);
			}
		}
		
		///<summary>
		/// If TRUE, compresses uncompressed images when writing to disk.
		/// </summary>
		public int CompressImages {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_CompressImages);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_CompressImages, value);
			}
		}
		
		///<summary>
		/// Gets or sets the date of creation as a PDF date string. Use Toolkit.ToPDFDate to convert a DateTime object to string.
		/// </summary>
		public string CreateDate {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_CreateDate);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_CreateDate, value);
			}
		}
		
		///<summary>
		/// Gets or sets the name of the creator.
		/// </summary>
		public string Creator {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_Creator);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_Creator, value);
			}
		}
		
		///<summary>
		/// Number of the selected logo within the logo list.
		/// </summary>
		public short CurrentLogoNumber {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_CurrentLogoNumber);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_CurrentLogoNumber, value);
			}
		}
		
		///<summary>
		/// Gets or sets the debug mode flag.
		/// </summary>
		public int DebugMode {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_DebugMode);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_DebugMode, value);
			}
		}
		
		///<summary>
		/// If TRUE, setting any value of a form field via SetFormFieldData will also adjust the formatting of the form field in the output form.
		/// </summary>
		public int DoFormFormatting {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_DoFormFormatting);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_DoFormFormatting, value);
			}
		}
		
		///<summary>
		/// If TRUE, a form field that contains an image is not deleted when its value is set using SetFormFieldData.
		/// </summary>
		public int DoNotDeleteImageField {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_DoNotDeleteImageField);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_DoNotDeleteImageField, value);
			}
		}
		
		///<summary>
		/// Gets or sets the encryption error value.
		/// </summary>
		public int EncryptionError {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_EncryptionError);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_EncryptionError, value);
			}
		}
		
		///<summary>
		/// If TRUE, a fingerprint is added into the output file.
		/// </summary>
		public int FingerprintOutputFile {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_FingerprintOutputFile);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_FingerprintOutputFile, value);
			}
		}
		
		///<summary>
		/// If TRUE, the remaining form fields are flattened.
		/// </summary>
		public int FlattenRemainingFormFields {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_FlattenRemainingFormFields);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_FlattenRemainingFormFields, value);
			}
		}
		
		///<summary>
		/// Specifies output form numbering.
		/// </summary>
		public short FormNumbering {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_FormNumbering);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_FormNumbering, value);
			}
		}
		
		///<summary>
		/// Gets the height printed when multiline text is printed onto a form.
		/// </summary>
		public float HeightPrinted {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_HeightPrinted);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_HeightPrinted, value);
			}
		}
		
		///<summary>
		/// Indicate an image is stored in a memory and allow setting a value using a Byte Array.
		/// </summary>
		public byte[] ImageByteArray {
			set {
				IntPtr buffer;
				int buflen;
				buflen = value.Length;
				buffer = Marshal.AllocHGlobal(buflen);
				Marshal.Copy(value, 0, buffer, buflen);
				ToolkitWrapper.APTK_SetImageMemory(m_Toolkit, buffer.ToInt32(), buflen);
				Marshal.FreeHGlobal(buffer);
			}
		}
		
		///<summary>
		/// Indicate an image is stored in a memory and allow setting a value using a String.
		/// </summary>
		public string ImageByteStream {
			set {
				IntPtr buffer;
				int buflen;
				buflen = value.Length;
				buffer = Marshal.StringToHGlobalAnsi(value);
				ToolkitWrapper.APTK_SetImageMemory(m_Toolkit, buffer.ToInt32(), buflen);
				Marshal.FreeHGlobal(buffer);
			}
		}
		
		///<summary>
		/// Rotation of the image before it is placed onto the form.
		/// </summary>
		public short ImageRotation {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_ImageRotation);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_ImageRotation, value);
			}
		}
		
		///<summary>
		/// Indicate an input file is stored in a memory and allow setting a value using a Byte Array.
		/// </summary>
		public byte[] InputByteArray {
			set {
				IntPtr buffer;
				int buflen;
				buflen = value.Length;
				buffer = Marshal.AllocHGlobal(buflen);
				Marshal.Copy(value, 0, buffer, buflen);
				ToolkitWrapper.APTK_SetInputMemory(m_Toolkit, buffer, buflen);
				Marshal.FreeHGlobal(buffer);
			}
		}
		
		///<summary>
		/// Indicate an input file is stored in a memory and allow setting a value using a String.
		/// </summary>
		public string InputByteStream {
			set {
				IntPtr buffer;
				int buflen;
				buflen = value.Length;
				buffer = Marshal.StringToHGlobalAnsi(value);
				ToolkitWrapper.APTK_SetInputMemory(m_Toolkit, buffer, buflen);
				Marshal.FreeHGlobal(buffer);
			}
		}
		
		///<summary>
		/// Indicates if user can assemble the document.
		/// </summary>
		public int InputCanAssemble {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanAssemble);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanAssemble, value);
			}
		}
		
		///<summary>
		/// Indicates if user can copy from the document.
		/// </summary>
		public int InputCanCopy {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanCopy);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanCopy, value);
			}
		}
		
		///<summary>
		/// Indicates if user can edit the document.
		/// </summary>
		public int InputCanEdit {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanEdit);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanEdit, value);
			}
		}
		
		///<summary>
		/// Indicates if user can fill in form fields.
		/// </summary>
		public int InputCanFillInFormFields {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanFillInFormFields);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanFillInFormFields, value);
			}
		}
		
		///<summary>
		/// Indicates if user can make the document accessible.
		/// </summary>
		public int InputCanMakeAccessible {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanMakeAccessible);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanMakeAccessible, value);
			}
		}
		
		///<summary>
		/// Indicates if user can modify the document.
		/// </summary>
		public int InputCanModify {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanModify);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanModify, value);
			}
		}
		
		///<summary>
		/// Indicates if user can print the document.
		/// </summary>
		public int InputCanPrint {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanPrint);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanPrint, value);
			}
		}
		
		///<summary>
		/// Indicates if user can reproduce the document.
		/// </summary>
		public int InputCanReproduce {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanReproduce);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_InputCanReproduce, value);
			}
		}
		
		///<summary>
		/// Memory allocation size used for JPEG data.
		/// </summary>
		public int JPEGMemoryAllocationSize {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_JPEGMemoryAllocationSize);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_JPEGMemoryAllocationSize, value);
			}
		}
		
		///<summary>
		/// Size of the encryption key.
		/// </summary>
		public short InputKeySize {
			get {
				return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_InputKeySize);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_InputKeySize, value);
			}
		}
		
		///<summary>
		/// Gets or sets keywords.
		/// </summary>
		public string Keywords {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_Keywords);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_Keywords, value);
			}
		}
		
		///<summary>
		/// Maximum size of text smaller than this value that wraps.
		/// </summary>
		public float MaxAutoMultiLineSize {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_MaxAutoMultiLineSize);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_MaxAutoMultiLineSize, value);
			}
		}
		
		///<summary>
		/// Memory allocation size for the input and output files.
		/// </summary>
		public int MemoryFileAllocationSize {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_MemoryFileAllocationSize);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_MemoryFileAllocationSize, value);
			}
		}
		
		///<summary>
		/// Gets or sets the date of last modification as a PDF date string. Use Toolkit.ToPDFDate to convert a DateTime object to string.
		/// </summary>
		public string ModDate {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_ModDate);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_ModDate, value);
			}
		}
		
		///<summary>
		/// Amount, in points, to add/subtract to each lines vertical start position when generating multiline text.
		/// </summary>
		public float MultilineSpacing {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_MultilineSpacing);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_MultilineSpacing, value);
			}
		}
		
		///<summary>
		/// Flag sent to the PDF document indicating whether or not the viewer should generate appearance streams for the fields.
		/// </summary>
		public int NeedAppearances {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_NeedAppearances);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_NeedAppearances, value);
			}
		}
		
		///<summary>
		/// Gets the output document stream as a string.
		/// </summary>
		public string OutputByteStream {
			get {
				IntPtr buffer;
				int length;
				buffer = ToolkitWrapper.APTK_GetOutputFileMemory(m_Toolkit, out length);
				if (buffer == IntPtr.Zero) {
					return "";
				} else {
					String sRet = Marshal.PtrToStringAnsi(buffer, length);
					ToolkitWrapper.APTK_FreeMemory(m_Toolkit, buffer);
					return sRet;
				}
			}
		}
		
		///<summary>
		/// If TRUE, output methods create a linearized file. 
		/// </summary>
		public int OutputLinearized {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_OutputLinearized);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_OutputLinearized, value);
			}
		}
		
		///<summary>
		/// Height in points of the output pages.
		/// </summary>
		public float OutputPageHeight {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_OutputPageHeight);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_OutputPageHeight, value);
			}
		}
		
		///<summary>
		/// Width in points of the output pages.
		/// </summary>
		public float OutputPageWidth {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_OutputPageWidth);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_OutputPageWidth, value);
			}
		}
		
		///<summary>
		/// Gets or sets the PDF Version.
		/// </summary>
		public string PDFVersion {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_PDFVersion);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_PDFVersion, value);
			}
		}
		
		///<summary>
		/// Gets or sets the name of the producer.
		/// </summary>
		public string Producer {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_Producer);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_Producer, value);
			}
		}
		
		///<summary>
		/// If true, creates read only form fields on merge.
		/// </summary>
		public int ReadOnlyOnMerge {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_ReadOnlyOnMerge);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_ReadOnlyOnMerge, value);
			}
		}
		
		///<summary>
		/// Gets or sets the separator used between related database queries.
		/// </summary>
		public string RelatedQuerySeparator {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_RelatedQuerySeparator);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_RelatedQuerySeparator, value);
			}
		}
		
		///<summary>
		/// If TRUE, remove duplicate PDF objects when writing to disk.
		/// </summary>
		public int RemoveDuplicateObjects {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_RemoveDuplicateObjects);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_RemoveDuplicateObjects, value);
			}
		}

		///<summary>
		/// If TRUE, remove extra white space when writing to disk.
		/// </summary>
		public int RemoveWhiteSpace {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_RemoveWhiteSpace);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_RemoveWhiteSpace, value);
			}
		}
		
		///<summary>
		/// Sets bookmarks onto input bookmark levels when using MergeFile.
		/// </summary>
		public string SetInputBookmark {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_SetInputBookmark);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_SetInputBookmark, value);
			}
		}
		
		///<summary>
		/// Set special flags to use internally.
		/// </summary>
		public int SpecialFlags {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_SpecialFlags);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_SpecialFlags, value);
			}
		}
		
		///<summary>
		/// Gets or sets the document subject.
		/// </summary>
		public string Subject {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_Subject);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_Subject, value);
			}
		}
		
		///<summary>
		/// If TRUE, subset all fonts when writing to disk.
		/// </summary>
		public int SubsetFonts {
			get {
				return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_SubsetFonts);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_L_SubsetFonts, value);
			}
		}
		
		///<summary>
		/// Gets or sets the document title.
		/// </summary>
		public string Title {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_Title);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_Title, value);
			}
		}
		
		///<summary>
		/// Application name/version number.
		/// </summary>
		public string ToolkitVersion {
			get {
				return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_ToolkitVersion);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_ToolkitVersion, value);
			}
		}
		
		///<summary>
		/// Added to all words as output. Alters the space between words.
		/// </summary>
		public float WordSpacing {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_WordSpacing);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_WordSpacing, value);
			}
		}
		
		///<summary>
		/// Extra points added to text to be sure that it fits into the specified width when performing a word wrap.
		/// </summary>
		public float WordWrapBuffer {
			get {
				return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_WordWrapBuffer);
			}
			set {
				ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, -1, APTK_prop_TK_F_WordWrapBuffer, value);
			}
		}

		/// <summary>
		/// Embeds any file into a PDF output file.
		/// </summary>
		/// <param name="Left">The left position of the icon in points.</param>
		/// <param name="Top">The top position of the icon in points.</param>
		/// <param name="FileName">Specifies the file to embed into the document</param>
		/// <param name="noteType">Type of icon to use for embedding the file.</param>
		/// <param name="Flags">Flags of the annotation.</param>
		/// <param name="Color">Specifies the color of the icon that will represent the file.</param>
		/// <param name="PageNum">Specifies the one based page number to apply the icon and file to.</param>
        /// <param name="UserName">Specifies the user name to be used in the generated embedded comment</param>
		/// <param name="Subject">Specifies the subject to be used in the generated embedded comment</param>
		/// <returns>A reference to the comment that was created.</returns>
		public int EmbedAnyFile(float Left, float Top, string FileName, int noteType, int Flags, int Color, int PageNum, string UserName, string Subject) {
			return ToolkitWrapper.APTK_EmbedAnyFile(m_Toolkit, false, Left, Top, FileName, noteType, Flags, Color, PageNum, UserName, Subject);
		}

		/// <summary>
		/// Embeds any file into a PDF output file.
		/// </summary>
		/// <param name="Left">The left position of the icon in points.</param>
		/// <param name="Top">The top position of the icon in points.</param>
		/// <param name="FileName">Specifies the file to embed into the document</param>
		/// <param name="noteType">Type of icon to use for embedding the file.</param>
		/// <param name="Flags">Flags of the annotation.</param>
		/// <param name="Color">Specifies the color of the icon that will represent the file.</param>
		/// <param name="PageNum">Specifies the one based page number to apply the icon and file to.</param>
		/// <param name="UserName">Specifies the user name to be used in the generated embedded comment</param>
		/// <returns>A reference to the comment that was created.</returns>
		public int EmbedAnyFile(float Left, float Top, string FileName, int noteType, int Flags, int Color, int PageNum, string UserName) {
			return ToolkitWrapper.APTK_EmbedAnyFile(m_Toolkit, false, Left, Top, FileName, noteType, Flags, Color, PageNum, UserName, "");
		}

		/// <summary>
		/// Embeds any file into a PDF output file.
		/// </summary>
		/// <param name="Left">The left position of the icon in points.</param>
		/// <param name="Top">The top position of the icon in points.</param>
		/// <param name="FileName">Specifies the file to embed into the document</param>
		/// <param name="noteType">Type of icon to use for embedding the file.</param>
		/// <param name="Flags">Flags of the annotation.</param>
		/// <param name="Color">Specifies the color of the icon that will represent the file.</param>
		/// <param name="PageNum">Specifies the one based page number to apply the icon and file to.</param>
		/// <returns>A reference to the comment that was created.</returns>
		public int EmbedAnyFile(float Left, float Top, string FileName, int noteType, int Flags, int Color, int PageNum) {
			return ToolkitWrapper.APTK_EmbedAnyFile(m_Toolkit, false, Left, Top, FileName, noteType, Flags, Color, PageNum, "", "");
		}

		/// <summary>
		/// Adds a comment onto a page in the output document.
		/// </summary>
		/// <param name="Left">Left position in points</param>
		/// <param name="Top">Top position in points</param>
		/// <param name="Width">Width of the comment in points</param>
		/// <param name="Height">Height of the comment in points</param>
		/// <param name="Comment">Comment to add to page</param>
		/// <param name="Name">Name of the comment</param>
		/// <param name="noteType">Type of note to create for the comment</param>
		/// <param name="Flags">Flags of the comment</param>
		/// <param name="Color">Color of the comment icon</param>
		/// <param name="isOpened">Flag for determining whether the popup is initially open</param>
		/// <param name="PageNum">Page number to add the comment to</param>
		/// <param name="UserName">Name to attach to comment</param>
		/// <param name="Subject">Specifies the subject to be used in the generated comment</param>
		public void AddComment(float Left, float Top, float Width, float Height, string Comment, string Name, int noteType, int Flags, int Color, bool isOpened, int PageNum, string UserName, string Subject) {
			ToolkitWrapper.APTK_AddComment(m_Toolkit, false, Left, Top, Width, Height, Comment, Name, noteType, Flags, Color, isOpened, PageNum, UserName, Subject);
		}

		/// <summary>
		/// Adds a comment onto a page in the output document.
		/// </summary>
		/// <param name="Left">Left position in points</param>
		/// <param name="Top">Top position in points</param>
		/// <param name="Width">Width of the comment in points</param>
		/// <param name="Height">Height of the comment in points</param>
		/// <param name="Comment">Comment to add to page</param>
		/// <param name="Name">Name of the comment</param>
		/// <param name="noteType">Type of note to create for the comment</param>
		/// <param name="Flags">Flags of the comment</param>
		/// <param name="Color">Color of the comment icon</param>
		/// <param name="isOpened">Flag for determining whether the popup is initially open</param>
		/// <param name="PageNum">Page number to add the comment to</param>
		/// <param name="UserName">Name to attach to comment</param>
		public void AddComment(float Left, float Top, float Width, float Height, string Comment, string Name, int noteType, int Flags, int Color, bool isOpened, int PageNum, string UserName) {
			ToolkitWrapper.APTK_AddComment(m_Toolkit, false, Left, Top, Width, Height, Comment, Name, noteType, Flags, Color, isOpened, PageNum, UserName, "");
		}

		/// <summary>
		/// Adds a comment onto a page in the output document.
		/// </summary>
		/// <param name="Left">Left position in points</param>
		/// <param name="Top">Top position in points</param>
		/// <param name="Width">Width of the comment in points</param>
		/// <param name="Height">Height of the comment in points</param>
		/// <param name="Comment">Comment to add to page</param>
		/// <param name="Name">Name of the comment</param>
		/// <param name="noteType">Type of note to create for the comment</param>
		/// <param name="Flags">Flags of the comment</param>
		/// <param name="Color">Color of the comment icon</param>
		/// <param name="isOpened">Flag for determining whether the popup is initially open</param>
		/// <param name="PageNum">Page number to add the comment to</param>
		public void AddComment(float Left, float Top, float Width, float Height, string Comment, string Name, int noteType, int Flags, int Color, bool isOpened, int PageNum) {
			ToolkitWrapper.APTK_AddComment(m_Toolkit, false, Left, Top, Width, Height, Comment, Name, noteType, Flags, Color, isOpened, PageNum, "", "");
		}

		/// <summary>
		/// Creates a link that when clicked on by a user opens another PDF document.
		/// </summary>
		/// <param name="PageNbr">Specifies one-based page number of the output document that the Link will appear on.</param>
		/// <param name="LLX">Specifies the lower left point of the link along the X axis.</param>
		/// <param name="LLY">Specifies the lower left point of the link along the Y axis.</param>
		/// <param name="URX">Specifies the upper right point of the link along the X axis.</param>
		/// <param name="URY">Specifies the upper right point of the link along the Y axis.</param>
		/// <param name="FileName">Specifies the file to open when the Link is clicked on by the user.</param>
		/// <param name="DestPage">Specifies the page within the external PDF file that will be opened when the Link is clicked on by the user.</param>
		/// <param name="X">Specifies the destination position along the X axis.</param>
		/// <param name="Y">Specifies the destination position along the Y axis.</param>
		/// <param name="Style">Specifies the appearance of the link when displayed in a PDF viewer.</param>
		public void AddExternalLink(int PageNbr, short LLX, short LLY, short URX, short URY, string FileName, int DestPage, short X, short Y, short Style) {
			ToolkitWrapper.APTK_AddExternalLink(m_Toolkit, false, PageNbr, LLX, LLY, URX, URY, FileName, DestPage, X, Y, Style);
		}

		/// <summary>
		/// Adds a Bookmark with an associated External Link Action.
		/// </summary>
		/// <param name="BookmarkText">Specifies the Bookmarks name as it will appears to the user.</param>
		/// <param name="Filename">Specifies the file to open when the Bookmark is clicked on by the user.</param>
		/// <param name="DestPage">Specifies the page within the external PDF file that will be opened when the Link is clicked on by the user.</param>
		/// <param name="X">Specifies the destination position along the X axis.</param>
		/// <param name="Y">Specifies the destination position along the Y axis.</param>
		public void AddExternalLinkBookmark(string BookmarkText, string Filename, int DestPage, short X, short Y) {
			ToolkitWrapper.APTK_AddExternalLinkBookmark(m_Toolkit, false, BookmarkText, Filename, DestPage, X, Y);
		}

		/// <summary>
		/// Adds a form field onto a form.
		/// </summary>
		/// <param name="pageNbr">One-based page number where the field will be added.</param>
		/// <param name="fieldType">Type of field to add to the document.</param>
		/// <param name="fieldName">Name of the field.</param>
		/// <param name="LLX">Left point to place the field.</param>
		/// <param name="LLY">Lower point to place the field.</param>
		/// <param name="Width">Width of the field.</param>
		/// <param name="Height">Height of the field.</param>
		/// <param name="fontName">Font name to use for the field.</param>
		/// <param name="fontSize">Font size in points to use for the field.</param>
		/// <returns>A reference to the form field that was created.</returns>
		public int AddField(int pageNbr, int fieldType, string fieldName, float LLX, float LLY, float Width, float Height, string fontName, float fontSize) {
			return ToolkitWrapper.APTK_AddField(m_Toolkit, false, pageNbr, fieldType, fieldName, LLX, LLY, Width, Height, fontName, fontSize);
		}

		/// <summary>
		/// Creates a link that when clicked on by a user opens a URL.
		/// </summary>
		/// <param name="PageNbr">Specifies one-based page number of the output document that the Link will appear on.</param>
		/// <param name="LLX">Specifies the lower left point of the link along the X axis.</param>
		/// <param name="LLY">Specifies the lower left point of the link along the Y axis.</param>
		/// <param name="URX">Specifies the upper right point of the link along the X axis.</param>
		/// <param name="URY">Specifies the upper right point of the link along the Y axis.</param>
		/// <param name="URL">Specifies the website to go to when the link is clicked on by the user.</param>
		/// <param name="Style">Specifies the appearance of the link when displayed in a PDF viewer.</param>
		public void AddHyperlink(int PageNbr, short LLX, short LLY, short URX, short URY, string URL, short Style) {
			ToolkitWrapper.APTK_AddHyperlink(m_Toolkit, false, PageNbr, LLX, LLY, URX, URY, URL, Style);
		}

		/// <summary>
		/// Creates a link that when clicked on by a user opens another location within the same PDF document.
		/// </summary>
		/// <param name="PageNbr">Specifies one-based page number of the output document that the Link will appear on.</param>
		/// <param name="LLX">Specifies the lower left point of the link along the X axis.</param>
		/// <param name="LLY">Specifies the lower left point of the link along the Y axis.</param>
		/// <param name="URX">Specifies the upper right point of the link along the X axis.</param>
		/// <param name="URY">Specifies the upper right point of the link along the Y axis.</param>
		/// <param name="DestPage">Specifies the page within this PDF file that will be opened when the Link is clicked on by the user.</param>
		/// <param name="X">Specifies the destination position along the X axis.</param>
		/// <param name="Y">Specifies the destination position along the Y axis.</param>
		/// <param name="Style">Specifies the appearance of the link when displayed in a PDF viewer.</param>
		public void AddInternalLink(int PageNbr, short LLX, short LLY, short URX, short URY, int DestPage, short X, short Y, short Style) {
			ToolkitWrapper.APTK_AddInternalLink(m_Toolkit, PageNbr, LLX, LLY, URX, URY, DestPage, X, Y, Style);
		}

		/// <summary>
		/// Adds a Bookmark with an associated Internal Link Action.
		/// </summary>
		/// <param name="BookmarkText">Specifies the Bookmarks name as it will appears to the user.</param>
		/// <param name="DestPage">Specifies the page within this PDF file that will be opened when the Link is clicked on by the user.</param>
		/// <param name="X">Specifies the destination position along the X axis.</param>
		/// <param name="Y">Specifies the destination position along the Y axis.</param>
		public void AddInternalLinkBookmark(string BookmarkText, int DestPage, short X, short Y) {
			ToolkitWrapper.APTK_AddInternalLinkBookmark(m_Toolkit, false, BookmarkText, DestPage, X, Y);
		}

		/// <summary>
		/// Adds a bookmark that when clicked on by a user executes a command.
		/// </summary>
		/// <param name="BookmarkText">Specifies the Bookmarks name as it appears to the user.</param>
		/// <param name="Command">Specifies the command to execute when the bookmark is clicked on by the user.</param>
		public void AddLaunchBookmark(string BookmarkText, string Command) {
			ToolkitWrapper.APTK_AddLaunchBookmark(m_Toolkit, false, BookmarkText, Command);
		}

		/// <summary>
		/// Creates a link that when clicked on by a user executes a command.
		/// </summary>
		/// <param name="PageNbr">Specifies one-based page number of the output document that the Link will appear on.</param>
		/// <param name="LLX">Specifies the lower left point of the link along the X axis.</param>
		/// <param name="LLY">Specifies the lower left point of the link along the Y axis.</param>
		/// <param name="URX">Specifies the upper right point of the link along the X axis.</param>
		/// <param name="URY">Specifies the upper right point of the link along the Y axis.</param>
		/// <param name="Command">Specifies the command to execute when the link is clicked on by the user.</param>
		/// <param name="Style">Specifies the appearance of the link when displayed in a PDF viewer.</param>
		public void AddLaunchLink(int PageNbr, short LLX, short LLY, short URX, short URY, string Command, short Style) {
			ToolkitWrapper.APTK_AddLaunchLink(m_Toolkit, false, PageNbr, LLX, LLY, URX, URY, Command, Style);
		}

		/// <summary>
		/// Loads a logo into memory for future use and return the logo number.
		/// </summary>
		/// <param name="LogoFileName"> The logo to add to the list</param>
		/// <param name="Background">Indicates whether the logo will be placed in the foreground or background of the output document.</param>
		/// <returns>The number of the logo added.</returns>
		public int AddLogo(string LogoFileName, int Background) {
			return ToolkitWrapper.APTK_AddLogo(m_Toolkit, false, LogoFileName, Background);
		}

		/// <summary>
		/// Adds a postscript comment to the output stream.
		/// </summary>
		/// <param name="PostscriptComment">The PS comment to insert into the output stream.</param>
		public void AddPostscriptComment(string PostscriptComment) {
			ToolkitWrapper.APTK_GetPropertyVDS(m_Toolkit, false, -1, APTK_prop_TK_VD_S_AddPostscriptComment, PostscriptComment);
		}
		
		/// <summary>
		/// Adds a database query to use during DBToForm.
		/// </summary>
		/// <param name="ConnectionString">Connection string to use to connect to the database.</param>
		/// <param name="UserID">UserID for the connection to the database.</param>
		/// <param name="Password">Password for the UserID.</param>
		/// <param name="Options">Additional options for database connectivity.</param>
		/// <param name="QueryString">Query to run against the database.</param>
		/// <param name="MultiRows">If true and a query returns multiple rows, each row is output.</param>
		/// <returns>Returns the query number that has been added to the query list.</returns>
		public int AddRelatedQuery(string ConnectionString, string UserID, string Password, int Options, string QueryString, bool MultiRows) {
			return ToolkitWrapper.APTK_AddRelatedQuery(m_Toolkit, false, ConnectionString, UserID, Password, Options, QueryString, MultiRows);
		}

		/// <summary>
		/// Adds a PDF bookmark onto the output document.
		/// </summary>
		/// <param name="BookmarkText">Text to appear on the bookmark.</param>
		public void AddTextBookmark(string BookmarkText) {
			ToolkitWrapper.APTK_GetPropertyVDS(m_Toolkit, false, -1, APTK_prop_TK_VD_S_AddTextBookmark, BookmarkText);
		}

		/// <summary>
		/// Adds a Bookmark with an associated URL Action.
		/// </summary>
		/// <param name="BookmarkText">Specifies the Bookmarks name as it will appears to the user.</param>
		/// <param name="URL">Specifies the URL to open when the bookmark is clicked on by the user.</param>
		public void AddURLBookmark(string BookmarkText, string URL) {
			ToolkitWrapper.APTK_AddURLBookmark(m_Toolkit, false, BookmarkText, URL);
		}

		/// <summary>
		/// Converts the PDF output stream to a binary byte array.
		/// </summary>
		/// <returns>A byte array of the binary data of the PDF output stream/file.</returns>
		public byte[] BinaryImage() {
			Encoding enc = System.Text.Encoding.Default;
			IntPtr buffer;
			int length;
			buffer = ToolkitWrapper.APTK_GetOutputFileMemory(m_Toolkit, out length);
			if (buffer == IntPtr.Zero) {
				return enc.GetBytes("");
			} else {
				byte [] bRet = new byte[length];
				Marshal.Copy(buffer, bRet, 0, length);
				ToolkitWrapper.APTK_FreeMemory(m_Toolkit, buffer);
				return bRet;
			}
		}

		/// <summary>
		/// Clears out all header and footer information.
		/// </summary>
		public void ClearHeaderInfo() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_ClearHeaderInfo);
		}

		/// <summary>
		/// Clears out all logos and images loaded into memory.
		/// </summary>
		public void ClearLogosAndImages() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_ClearLogosAndImages);
		}

		/// <summary>
		/// Removes all related queries from the list of queries.
		/// </summary>
		public void ClearQueries() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_ClearQueries);
		}

		/// <summary>
		/// Closes an open PDF input file.
		/// </summary>
		public void CloseInputFile() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_CloseInputFile);
		}

		/// <summary>
		/// Closes the output document and performs the final output actions.
		/// </summary>
		public void CloseOutputFile() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_CloseOutputFile);
		}

		/// <summary>
		/// Copies pages from the input PDF document to the output document.
		/// </summary>
		/// <param name="FirstPage">First page to copy, 1-based.</param>
		/// <param name="LastPage">Last page to copy, 1-based.</param>
		/// <returns>Result of the copy operation.</returns>
		public int CopyForm(int FirstPage, int LastPage) {
			return ToolkitWrapper.APTK_CopyForm(m_Toolkit, FirstPage, LastPage);
		}

		/// <summary>
		/// Count all form fields on the document (returns 0 if none)
		/// </summary>
		/// <returns>returns number of form fields found on the form.</returns>
		public short CountFormFields() {
			return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_CountFormFields);
		}

		/// <summary>
		/// Writes a form from a set of queries.
		/// </summary>
		/// <param name="MultiPage">Multi page output flag.</param>
		/// <returns>Result of the operation.</returns>
		public int DBToForm(bool MultiPage) {
			return ToolkitWrapper.APTK_DBToForm(m_Toolkit, MultiPage);
		}

		/// <summary>
		/// Decrypts an encrypted PDF document.
		/// </summary>
		/// <param name="InputFileName">Input PDF file to decrypt.</param>
		/// <param name="OutputFileName">Output PDF file to save the decrypted data to.</param>
		/// <param name="UserPassword">User password.</param>
		/// <param name="OwnerPassword">Owner password.</param>
		/// <returns>Returns 0 if successful, otherwise an error code is returned</returns>
		public int DecryptFile(string InputFileName, string OutputFileName, string UserPassword, string OwnerPassword) {
			return ToolkitWrapper.APTK_DecryptFile(m_Toolkit, false, InputFileName, OutputFileName, UserPassword, OwnerPassword);
		}

		/// <summary>
		/// Deletes a file from the disk.
		/// </summary>
		/// <param name="FileName">The file to delete from disk.</param>
		/// <returns>Returns 0 if the file was deleted, otherwise, an error code is returned</returns>
		public int DeleteFile(string FileName) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_DeleteFile, FileName);
		}

		/// <summary>
		/// Deletes a form field from a document.
		/// </summary>
		/// <param name="FieldName">Name of the field to delete.</param>
		public void DeleteFormField(string FieldName) {
			ToolkitWrapper.APTK_GetPropertyVDS(m_Toolkit, false, -1, APTK_prop_TK_VD_S_DeleteFormField, FieldName);
		}

		/// <summary>
		/// Deallocates a Text2PDF object.
		/// </summary>
		/// <param name="txtToPDFObject">The object to deallocate.</param>
		public void DeleteText2PDFObject(Text2PDF txtToPDFObject) {
			ToolkitWrapper.APTK_DeleteText2PDFObject(m_Toolkit, txtToPDFObject.m_T2PPointer);
		}

		/// <summary>
		/// Draws a line to the specified X and Y location on the specified page using the current pen line width.
		/// </summary>
		/// <param name="X">Specifies the new X position to draw on the page.</param>
		/// <param name="Y">Specifies the new Y position to draw on the page.</param>
		/// <param name="PageNumber">Specifies the one-based page number.</param>
		public void DrawTo(float X, float Y, int PageNumber) {
			ToolkitWrapper.APTK_DrawTo(m_Toolkit, X, Y, PageNumber);
		}

		/// <summary>
		/// Draws a line to the specified X and Y location on the current page using the current pen line width.
		/// </summary>
		/// <param name="X">Specifies the new X position to draw on the page.</param>
		/// <param name="Y">Specifies the new Y position to draw on the page.</param>
		public void DrawTo(float X, float Y) {
			ToolkitWrapper.APTK_DrawTo(m_Toolkit, X, Y, 0);
		}

		/// <summary>
		/// Embed an SWF binary to the PDF.
		/// </summary>
		/// <param name="FileName">File Name of the swf.</param>
		/// <param name="Left">Left position of the rendition</param>
		/// <param name="Top">Top position of the rendition</param>
		/// <param name="Width">Width of the rendition</param>
		/// <param name="Height">Height of the rendition</param>
		/// <param name="RenditionName">A Name for referencing this PDF Rendition</param>
		/// <param name="AnnotationName">Name used in Annotation dictionary</param>
		/// <param name="Flags">Flags for the Rendition</param>
		/// <param name="FlashParams">Parameters for the rendition</param>
		/// <param name="PageNum">The PDF page number</param>
		/// <returns>Returns the rendition object reference</returns>
		public int EmbedFlashFile(string FileName, float Left, float Top, float Width, float Height, string RenditionName, string AnnotationName, int Flags, string FlashParams, int PageNum) {
			return ToolkitWrapper.APTK_EmbedFlashFile(m_Toolkit, false, FileName, Left, Top, Width, Height, RenditionName, AnnotationName, Flags, FlashParams, PageNum);
		}

		/// <summary>
		/// Encrypts an input PDF file to a new output PDF file.
		/// </summary>
		/// <param name="InputFileName">PDF file to encrypt.</param>
		/// <param name="OutputFileName">File to save the encrypted data to.</param>
		/// <param name="UserPassword">User password.</param>
		/// <param name="OwnerPassword">Owner password.</param>
		/// <param name="CanPrint">Flag to enable the printing of the document.</param>
		/// <param name="CanEdit">Flag to enable the editing of the document.</param>
		/// <param name="CanCopy">Flag to enable the copying of elements of the document.</param>
		/// <param name="CanModify">Flag to enable the modifying of the document.</param>
		/// <returns>Returns 0 if successful, or an error value</returns>
		public int EncryptFile(string InputFileName, string OutputFileName, string UserPassword, string OwnerPassword, bool CanPrint, bool CanEdit, bool CanCopy, bool CanModify) {
			return ToolkitWrapper.APTK_EncryptFile(m_Toolkit, false, InputFileName, OutputFileName, UserPassword, OwnerPassword, CanPrint, CanEdit, CanCopy, CanModify);
		}

		///<summary>
		/// Encrypts an input PDF file to a new output PDF file using 128-bit encryption.
		/// </summary>
		/// <param name="InputFileName">PDF file to encrypt.</param>
		/// <param name="OutputFileName">File to save the encrypted data to.</param>
		/// <param name="UserPassword">User password.</param>
		/// <param name="OwnerPassword">Owner password.</param>
		/// <param name="CanPrint">Flag to enable the printing of the document.</param>
		/// <param name="CanEdit">Flag to enable the editing of the document.</param>
		/// <param name="CanCopy">Flag to enable the copying of elements of the document.</param>
		/// <param name="CanModify">Flag to enable the modifying of the document.</param>
		/// <param name="CanFillInFormFields">Flag to enable the ability to fill in formfields in the document.</param>
		/// <param name="CanMakeAccessible">Flag to make the document accessible</param>
		/// <param name="CanAssemble">Flag to enable the assembling of pieces of the document.</param>
		/// <param name="CanReproduce">Flag to reproduce the document.</param>
		/// <returns>Returns 0 if successful, or an error value</returns>
		public int EncryptFile128(string InputFileName, string OutputFileName, string UserPassword, string OwnerPassword, bool CanPrint, bool CanEdit, bool CanCopy, bool CanModify, bool CanFillInFormFields, bool CanMakeAccessible, bool CanAssemble, bool CanReproduce) {
			return ToolkitWrapper.APTK_EncryptFile128(m_Toolkit, false, InputFileName, OutputFileName, UserPassword, OwnerPassword, CanPrint, CanEdit, CanCopy, CanModify, CanFillInFormFields, CanMakeAccessible, CanAssemble, CanReproduce);
		}

		/// <summary>
		/// Search for a digital certificate.
		/// </summary>
		/// <param name="CertName">Common name for the certificate to look for</param>
		/// <param name="Store">Certificate store name</param>
		/// <param name="LMStore">Local machine store flag</param>
		/// <returns>Returns a handle to the found certificate</returns>
		public int FindCertificate(string CertName, string Store, int LMStore) {
			return ToolkitWrapper.APTK_FindCertificate(m_Toolkit, false, CertName, Store, LMStore);
		}

		/// <summary>
		/// Create a Self-signed digital certificate
		/// </summary>
		/// <param name="CommonName">Common name for certificate entity</param>
		/// <param name="OrgUnit">Organizational unit name</param>
		/// <param name="Org">Organization name</param>
		/// <param name="Local">Locality name</param>
		/// <param name="State">State name</param>
		/// <param name="Country">Country name</param>
		/// <param name="EMail">E-mail address</param>
		/// <param name="UseLocalMachine">Local machine certificate store flag</param>
		/// <param name="CertStoreName">Certificate Store Name</param>
		/// <param name="DaysCertIsValid">How many days will this certificate be valid?</param>
		/// <param name="IssuerUseLocalMachine">Local machine store flag for the issuer</param>
		/// <param name="IssuerName">Certificate entity name that issues certificates </param>
		/// <param name="IssuerStoreName">Certificate store</param>
		/// <returns>Returns a handle to the new certificate</returns>
		public int CreateCertificate(string CommonName, string OrgUnit, string Org, string Local, string State, string Country, string EMail, int UseLocalMachine, string CertStoreName, short DaysCertIsValid, int IssuerUseLocalMachine, string IssuerName, string IssuerStoreName) {
			return ToolkitWrapper.APTK_CreateSelfSignCertSigned(m_Toolkit, false, CommonName, OrgUnit, Org, Local, State, Country, EMail, UseLocalMachine, CertStoreName, DaysCertIsValid, IssuerUseLocalMachine, IssuerName, IssuerStoreName);
		}

		/// <summary>
		/// Forces the color of text in the output document on the specified page to be reset.
		/// </summary>
		/// <param name="PageNumber">Specifies the one-based page number.</param>
		public void ForceColorReset(int PageNumber) {
			ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_VD_ForceColorReset, PageNumber);
		}

		/// <summary>
		/// Forces the color of text in the output document on the current page to be reset.
		/// </summary>
		public void ForceColorReset() {
			ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_VD_ForceColorReset, 0);
		}

		/// <summary>
		///  Forces the header color to be reset.
		/// </summary>
		public void ForceHeaderColorReset() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_ForceHeaderColorReset);
		}

		/// <summary>
		/// Converts a PDF format date string to a DateTime object.
		/// </summary>
		/// <param name="InDate">This is the date string input.</param>
		/// <returns>Returns the DateTime object for the input PDF format date string.</returns>
		public DateTime FromPDFDate(string InDate) {
			return ToolkitWrapper.APTK_FromPDFDate(m_Toolkit, false, InDate);
		}

		/// <summary>
		/// Reads the bounding box of the specified PDF file and page.
		/// </summary>
		/// <param name="FileName">The PDF file name the bounding box should be extracted from.</param>
		/// <param name="PageNbr">The page number for which the bounding box will be returned.</param>
		/// <returns>Result of the operation.</returns>
		public int GetBoundingBox(string FileName, int PageNbr) {
			return ToolkitWrapper.APTK_GetBoundingBox(m_Toolkit, false, FileName, PageNbr);
		}

		/// <summary>
		/// Gets a custom document information item from the input PDF document.
		/// </summary>
		/// <param name="ItemName">The name of the requested item.</param>
		/// <returns>The value of the custom document information item.</returns>
		public string GetCustomDocInfo(string ItemName) {
			return ToolkitWrapper.APTK_GetPropertySS(m_Toolkit, false, -1, APTK_prop_TK_S_S_GetCustomDocInfo, ItemName);
		}
		
		/// <summary>
		/// Gets the value of a form field by its position in the list of fields
		/// </summary>
		/// <param name="FieldNum">Number of a form field to get data from.</param>
		/// <returns>Returns the value of the field.</returns>
		public string GetFormFieldData(short FieldNum) {
			return ToolkitWrapper.APTK_GetFormFieldData(m_Toolkit, FieldNum);
		}

		/// <summary>
		/// Gets the value from a form field by its name.
		/// </summary>
		/// <param name="FieldName">Name of the form field to get data from.</param>
		/// <returns>Returns the value of the field.</returns>
		public string GetFormFieldDataByName(string FieldName) {
			return ToolkitWrapper.APTK_GetPropertySS(m_Toolkit, false, -1, APTK_prop_TK_S_S_GetFormFieldDataByName, FieldName);
		}

		/// <summary>
		/// Gets the name of a form field by its number.
		/// </summary>
		/// <param name="FieldNum">Number of a form field to get the name of.</param>
		/// <returns>Returns the name of the field.</returns>
		public string GetFormFieldName(short FieldNum) {
			return ToolkitWrapper.APTK_GetFormFieldName(m_Toolkit, FieldNum);
		}

		/// <summary>
		/// Returns the width of a string in points using the current header settings.
		/// </summary>
		/// <param name="TextString">Specifies the string to calculate the width for.</param>
		/// <returns>The width in points of the text.</returns>
		public float GetHeaderTextWidth(string TextString) {
			return ToolkitWrapper.APTK_GetPropertyFS(m_Toolkit, false, -1, APTK_prop_TK_F_S_GetHeaderTextWidth, TextString);
		}
		
		/// <summary>
		/// Gets an object containing all the input form fields information.
		/// </summary>
		/// <returns>Returns an object containing all the input form fields information.</returns>
		public InputFields GetInputFields() {
			short NumInFields, i;
			FieldInstances oInstances;
			string FieldName;
			int fDone;
			short j;
			FieldInfo oFieldInfo;
			if (m_InFields != null) return m_InFields;
			m_InFields = new InputFields();
			NumInFields = CountFormFields();
			for (i = 0; i < NumInFields; i++) {
				oInstances = new FieldInstances();
				FieldName = GetFormFieldName(i);
				fDone = 0;
				j = 0;
				while(fDone == 0) {
					oFieldInfo = FieldInfo(FieldName, j);
					if (oFieldInfo == null) {
						fDone = 1;
						break;
					}
					oInstances.InternalAdd(j, oFieldInfo);
					j++;
				}
				m_InFields.InternalAdd(FieldName, oInstances);
			}
			return m_InFields;
		}

		/// <summary>
		/// Get the rotation used for an input PDF page number.
		/// </summary>
		/// <param name="PageNumber">Input PDF Page Number.</param>
		/// <returns>Rotation used for specified input PDF page.</returns>
		public short GetInputPageRotation(int PageNumber) {
			return ToolkitWrapper.APTK_GetInputPageRotation(m_Toolkit, PageNumber);
		}

		/// <summary>
		/// Reads the information of a PDF file.
		/// </summary>
		/// <param name="FileName">The filename specifies the input PDF file to be read.</param>
		/// <returns>Returns 0 if successful, otherwise an error code is returned.</returns>
		public int GetPDFInfo(string FileName) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_GetPDFInfo, FileName);
		}

		/// <summary>
		/// Gets the width in points of a string on a page in the output document using the current font.
		/// </summary>
		/// <param name="TextString">The text string to get the width for.</param>
		/// <param name="PageNumber">The 1-based page number to get the information for.</param>
		/// <returns>The width in points of the text given on the specified page.</returns>
		public float GetTextWidth(string TextString, int PageNumber) {
			return ToolkitWrapper.APTK_GetPropertyFSL(m_Toolkit, false, -1, APTK_prop_TK_F_S_GetTextWidth, TextString, PageNumber);
		}

		/// <summary>
		/// Gets the width in points of a string on the current page in the output document using the current font.
		/// </summary>
		/// <param name="TextString">The text string to get the width for.</param>
		/// <returns>The width in points of the text given on the current page.</returns>
		public float GetTextWidth(string TextString) {
			return ToolkitWrapper.APTK_GetPropertyFSL(m_Toolkit, false, -1, APTK_prop_TK_F_S_GetTextWidth, TextString, 0);
		}

		/// <summary>
		/// Returns a unique filename.
		/// </summary>
		/// <returns>Returns the unique filename</returns>
		public string GetUniqueFileName() {
			return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, -1, APTK_prop_TK_S_UniqueFileName);
		}

		/// <summary>
		/// This function moves the focus to the next bookmark level.
		/// </summary>
		public void GotoNextBookmarkLevel() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_GotoNextBookmarkLevel);
		}

		/// <summary>
		/// This function moves the focus to the previous bookmark level.
		/// </summary>
		public void GotoPreviousBookmarkLevel() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_GotoPreviousBookmarkLevel);
		}

		/// <summary>
		/// Adds a gray bar on a specified page of the output document.
		/// </summary>
		/// <param name="X">The new X coordinate.</param>
		/// <param name="Y">The new Y coordinate.</param>
		/// <param name="Width">The width of the bar.</param>
		/// <param name="Height">The height of the bar.</param>
		/// <param name="AmountGrey">Amount of gray.</param>
		/// <param name="PageNumber">Page number to output the bar to.</param>
		public void GreyBar(float X, float Y, float Width, float Height, float AmountGrey, int PageNumber) {
			ToolkitWrapper.APTK_GreyBar(m_Toolkit, X, Y, Width, Height, AmountGrey, PageNumber);
		}

		/// <summary>
		/// Adds a gray bar on current page of the output document.
		/// </summary>
		/// <param name="X">The new X coordinate.</param>
		/// <param name="Y">The new Y coordinate.</param>
		/// <param name="Width">The width of the bar.</param>
		/// <param name="Height">The height of the bar.</param>
		/// <param name="AmountGrey">Amount of gray.</param>
		public void GreyBar(float X, float Y, float Width, float Height, float AmountGrey) {
			ToolkitWrapper.APTK_GreyBar(m_Toolkit, X, Y, Width, Height, AmountGrey, 0);
		}

		/// <summary>
		/// Creates a PDF document from an image file.
		/// </summary>
		/// <param name="ImageFileName">The image to create the PDF document from.</param>
		/// <param name="PDFFileName">Filename to save the results to.</param>
		/// <returns>Returns 0 if successful, or an error value</returns>
		public int ImageToPDF(string ImageFileName, string PDFFileName) {
			return ToolkitWrapper.APTK_GetPropertyLSS(m_Toolkit, false, -1, APTK_prop_TK_L_S_S_ImageToPDF, ImageFileName, PDFFileName);
		}

		///<summary>
		/// Digitally sign a file with an invisible signature.
		/// </summary>
		/// <param name="SigNumber">Number of the signature.</param>
		/// <param name="InputFileName">Specifies the PDF file to be digitally signed.</param>
		/// <param name="OutputFileName"> Specifies the output file with the digital signature.</param>
		/// <param name="Location"> Stored in PDF file signature dictionary. Suggests the physical location where the document is signed.</param>
		/// <param name="Reason"> Stored in PDF file signature dictionary. Indicates the reason for apply a digital signature.</param>
		/// <param name="ContactInfo"> Stored in PDF file signature dictionary. Provide contact information of the signature signing entity.</param>
		/// <param name="Encoding">Options for signature encoding.</param>
		///<returns> Return 0 if successful, otherwise an error code is returned.</returns>
		public int InvisiblySignFile(int SigNumber, string InputFileName, string OutputFileName, string Location, string Reason, string ContactInfo, int Encoding) {
			return ToolkitWrapper.APTK_InvisiblySignFile(m_Toolkit, false, SigNumber, InputFileName, OutputFileName, Location, Reason, ContactInfo, Encoding);
		}

		/// <summary>
		/// Determines whether a file is linearized.
		/// </summary>
		/// <param name="FileName">The file to test.</param>
		/// <returns>Returns non-zero if the file is linearized.</returns>
		public int IsFileLinearized(string FileName) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_IsFileLinearized, FileName);
		}

		/// <summary>
		/// Determines if a fingerprint is valid for a specific file.
		/// </summary>
		/// <param name="Filename">File to check the fingerprint of.</param>
		/// <returns>Non-zero if fingerprint is valid.</returns>
		public int IsFingerprintValid(string Filename) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_IsFingerprintValid, Filename);
		}

		/// <summary>
		/// Creates a PDF document from a JPG image file.
		/// </summary>
		/// <param name="ImageFileName">The JPG image to create the PDF document from.</param>
		/// <param name="PDFFileName">Filename to save the results to.</param>
		/// <returns>Returns 0 if successful, or an error value.</returns>
		public int JPEGToPDF(string ImageFileName, string PDFFileName) {
			return ToolkitWrapper.APTK_GetPropertyLSS(m_Toolkit, false, -1, APTK_prop_TK_L_S_S_JPEGToPDF, ImageFileName, PDFFileName);
		}

		/// <summary>
		/// Linearize a PDF file.
		/// </summary>
		/// <param name="InputFileName">The PDF file to linearize.</param>
		/// <param name="OutputFileName">The file to save the linearized information into.</param>
		/// <param name="UserPassword">User password of the PDF file.</param>
		/// <returns>Returns 0 if successful, or an error value.</returns>
		public int LinearizeFile(string InputFileName, string OutputFileName, string UserPassword) {
			return ToolkitWrapper.APTK_LinearizeFile(m_Toolkit, false, InputFileName, OutputFileName, UserPassword);
		}

		/// <summary>
		/// Sets the width in points of the pen that is drawn on a specified page of the output document.
		/// </summary>
		/// <param name="Width">New width in points of the lines to draw.</param>
		/// <param name="PageNumber">The page number to set the line width for.</param>
		public void LineWidth(float Width, int PageNumber) {
			ToolkitWrapper.APTK_LineWidth(m_Toolkit, Width, PageNumber);
		}

		/// <summary>
		/// Sets the width in points of the pen that is drawn on the current page of the output document.
		/// </summary>
		/// <param name="Width">New width in points of the lines to draw.</param>
		public void LineWidth(float Width) {
			ToolkitWrapper.APTK_LineWidth(m_Toolkit, Width, 0);
		}

		///<summary>
		/// Loads a database map file that maps database lookups to PDF form fields in the input form.
		/// </summary>
		/// <param name="PathToMapFile">Path of the database map file.</param>
		/// <returns>The function returns 0 if successful, otherwise an error value.</returns>
		public int LoadDBMapFile(string PathToMapFile) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_LoadDBMapFile, PathToMapFile);
		}

		/// <summary>
		/// Merges an existing PDF document into the output document.
		/// </summary>
		/// <param name="FileName">PDF file to merge.</param>
		/// <param name="StartPage">Starting page number, 1 based.</param>
		/// <param name="EndPage">Ending page number, 1 based.</param>
		/// <returns>Result of the merge.</returns>
		public int MergeFile(string FileName, int StartPage, int EndPage) {
			return ToolkitWrapper.APTK_MergeFile(m_Toolkit, false, FileName, StartPage, EndPage);
		}

		/// <summary>
		/// Moves to a new X and Y location on a specified page in the output document.
		/// </summary>
		/// <param name="X">The new X coordinate.</param>
		/// <param name="Y">The new Y coordinate.</param>
		/// <param name="PageNumber">Page number.</param>
		public void MoveTo(float X, float Y, int PageNumber) {
			ToolkitWrapper.APTK_MoveTo(m_Toolkit, X, Y, PageNumber);
		}

		/// <summary>
		/// Moves to a new X and Y location on the current page in the output document.
		/// </summary>
		/// <param name="X">The new X coordinate.</param>
		/// <param name="Y">The new Y coordinate.</param>
		public void MoveTo(float X, float Y) {
			ToolkitWrapper.APTK_MoveTo(m_Toolkit, X, Y, 0);
		}

		/// <summary>
		/// Creates a new output page.
		/// </summary>
		public void NewPage() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_NewPage);
		}

		/// <summary>
		/// Reads the number of pages in a PDF file.
		/// </summary>
		/// <param name="FileName">Input PDF file.</param>
		/// <returns>Returns the number of pages in the file.</returns>
		public int NumPages(string FileName) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_NumPages, FileName);
		}

		/// <summary>
		/// Passes OEM string values to the toolkit.
		/// </summary>
		/// <param name="Param1">Value 1.</param>
		/// <param name="Param2">Value 2.</param>
		/// <param name="Param3">Value 3.</param>
		public void OEMString(string Param1, string Param2, string Param3) {
			ToolkitWrapper.APTK_OEMString(m_Toolkit, false, Param1, Param2, Param3);
		}

		/// <summary>
		/// Opens the input PDF file.
		/// </summary>
		/// <param name="InputFileName">Input PDF file name.</param>
		/// <returns>Result of opening the file.</returns>
		public short OpenInputFile(string InputFileName) {
			m_InFields = null; // the fields read are those of the file opened last
			return ToolkitWrapper.APTK_GetPropertyIS(m_Toolkit, false, -1, APTK_prop_TK_I_S_OpenInputFile, InputFileName);
		}

		/// <summary>
		/// Opens the PDF output file.
		/// </summary>
		/// <param name="FileName">Output PDF Filename.</param>
		/// <returns>Returns 0 if successful, otherwise an error code is returned.</returns>
		public int OpenOutputFile(string FileName) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_OpenOutputFile, FileName);
		}

		/// <summary>
		/// Parses a delimited data stream and sets the form field values.
		/// </summary>
		/// <param name="DataStream">Delimited input stream of field names and values.</param>
		/// <param name="ValueDelimiter">Delimiter between values.</param>
		/// <param name="FieldDelimiter">Delimiter between fields.</param>
		/// <param name="LeaveReadOnlyFlag">Read-only flag to use when setting values.</param>
		public void ParseDataStream(string DataStream, string ValueDelimiter, string FieldDelimiter, short LeaveReadOnlyFlag) {
			ToolkitWrapper.APTK_ParseDataStream(m_Toolkit, false, DataStream, ValueDelimiter, FieldDelimiter, LeaveReadOnlyFlag);
		}

		/// <summary>
		/// Prints an image to a specified page in the output document.
		/// </summary>
		/// <param name="ImageFileName">Specifies the file name of the image to incorporate.</param>
		/// <param name="X">X position on the output page.</param>
		/// <param name="Y">Y position on the output page.</param>
		/// <param name="Width">Width of the image, in points.</param>
		/// <param name="Height">Height of the image, in points.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <param name="PageNumber">One-based page number of output document to place the image on.</param>
		/// <returns>Result of the operation.</returns>
		public int PrintImage(string ImageFileName, float X, float Y, float Width, float Height, bool PersistRatio, int PageNumber) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFLL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_PrintImage, ImageFileName, X, Y, Width, Height, PersistRatio, PageNumber);
		}

		/// <summary>
		/// Prints a JPEG image to a specified page in the output document.
		/// </summary>
		/// <param name="FileName">Specifies the file name of the JPEG image to incorporate.</param>
		/// <param name="X">X position on the output page.</param>
		/// <param name="Y">Y position on the output page.</param>
		/// <param name="Width">Width of the image, in points.</param>
		/// <param name="Height">Height of the image, in points.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <param name="PageNumber">One-based page number of output document to place the image on.</param>
		/// <returns>Result of the operation.</returns>
		public int PrintJPEG(string FileName, float X, float Y, float Width, float Height, bool PersistRatio, int PageNumber) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFLL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_PrintJPEG, FileName, X, Y, Width, Height, PersistRatio, PageNumber);
		}

		/// <summary>
		/// Prints a JPEG image to the current page in the output document.
		/// </summary>
		/// <param name="FileName">Specifies the file name of the JPEG image to incorporate.</param>
		/// <param name="X">X position on the output page.</param>
		/// <param name="Y">Y position on the output page.</param>
		/// <param name="Width">Width of the image, in points.</param>
		/// <param name="Height">Height of the image, in points.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <returns>Result of the operation.</returns>
		public int PrintJPEG(string FileName, float X, float Y, float Width, float Height, bool PersistRatio) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFLL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_PrintJPEG, FileName, X, Y, Width, Height, PersistRatio, 0);
		}

		/// <summary>
		/// Prints a logo onto an output page.
		/// </summary>
		/// <param name="PageNumber">The one-based page number to print the logo onto.</param>
		public void PrintLogo(int PageNumber) {
			ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_VD_PrintLogo, PageNumber);
		}

		/// <summary>
		/// Prints a logo onto the current page in the output document.
		/// </summary>
		public void PrintLogo() {
			ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_VD_PrintLogo, 0);
		}

		/// <summary>
		/// Prints multiline text on an output page.
		/// </summary>
		/// <param name="FontName">Name of the font.</param>
		/// <param name="FontSize">Font size to display the value.</param>
		/// <param name="X">The X position.</param>
		/// <param name="Y">The Y position.</param>
		/// <param name="Width">The width of the space available.</param>
		/// <param name="Height">The height of the space available.</param>
		/// <param name="Text">Text to display on the given page.</param>
		/// <param name="Alignment">Alignment of the text.</param>
		/// <param name="PageNumber">Page number to print the text. This page number is one-based</param>
		public void PrintMultilineText(string FontName, float FontSize, float X, float Y, float Width, float Height, string Text, short Alignment, int PageNumber) {
			ToolkitWrapper.APTK_PrintMultilineText(m_Toolkit, false, FontName, FontSize, X, Y, Width, Height, Text, Alignment, PageNumber);
		}

		/// <summary>
		/// Prints multiline text on the current output page.
		/// </summary>
		/// <param name="FontName">Name of the font.</param>
		/// <param name="FontSize">Font size to display the value.</param>
		/// <param name="X">Left position of the space available.</param>
		/// <param name="Y">Top position of the space available.</param>
		/// <param name="Width">The width of the space available.</param>
		/// <param name="Height">The height of the space available.</param>
		/// <param name="Text">Text to display on the given page.</param>
		/// <param name="Alignment">Alignment of the text.</param>
		public void PrintMultilineText(string FontName, float FontSize, float X, float Y, float Width, float Height, string Text, short Alignment) {
			ToolkitWrapper.APTK_PrintMultilineText(m_Toolkit, false, FontName, FontSize, X, Y, Width, Height, Text, Alignment, 0);
		}

		/// <summary>
		/// Prints text on an output page.
		/// </summary>
		/// <param name="X">X position of the text.</param>
		/// <param name="Y">Y position of the text.</param>
		/// <param name="Text">Text to display on the given page.</param>
		/// <param name="PageNumber">Page number to print the text. This page number is one-based</param>
		public void PrintText(float X, float Y, string Text, int PageNumber) {
			ToolkitWrapper.APTK_PrintText(m_Toolkit, false, X, Y, Text, PageNumber);
		}

		/// <summary>
		/// Prints text on the current output page.
		/// </summary>
		/// <param name="X">X position of the text.</param>
		/// <param name="Y">Y position of the text.</param>
		/// <param name="Text">Text to display on the given page.</param>
		public void PrintText(float X, float Y, string Text) {
			ToolkitWrapper.APTK_PrintText(m_Toolkit, false, X, Y, Text, 0);
		}

		/// <summary>
		/// Prints a TIFF image to a specified page in the output document.
		/// </summary>
		/// <param name="FileName">TIFF file name.</param>
		/// <param name="X">Left position on the page.</param>
		/// <param name="Y">Top position on the page.</param>
		/// <param name="Width">Width in points.</param>
		/// <param name="Height">Height in points.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <param name="PageNumber">One-based page number to print the image on.</param>
		/// <returns>Result of the operation.</returns>
		public int PrintTIFF(string FileName, float X, float Y, float Width, float Height, bool PersistRatio, int PageNumber) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFLL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_PrintTIFF, FileName, X, Y, Width, Height, PersistRatio, PageNumber);
		}

		/// <summary>
		/// Prints a TIFF image to the current output page.
		/// </summary>
		/// <param name="FileName">TIFF file name.</param>
		/// <param name="X">Left position on the page.</param>
		/// <param name="Y">Top position on the page.</param>
		/// <param name="Width">Width in points.</param>
		/// <param name="Height">Height in points.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <returns>Result of the operation.</returns>
		public int PrintTIFF(string FileName, float X, float Y, float Width, float Height, bool PersistRatio) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFLL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_PrintTIFF, FileName, X, Y, Width, Height, PersistRatio, 0);
		}

		/// <summary>
		/// Resets all fields on the form.
		/// </summary>
		public void ResetFormFields() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_ResetFormFields);
		}

		/// <summary>
		///  Resets the color of header text in the output document.
		/// </summary>
		public void ResetHeaderTextColor() {
			ToolkitWrapper.APTK_SetPropertyVD(m_Toolkit, -1, APTK_prop_TK_VD_ResetHeaderTextColor);
		}

		/// <summary>
		/// Resets the color of text in the output document on the specified page.
		/// </summary>
		/// <param name="PageNumber">Specifies the one-based page number.</param>
		public void ResetTextColor(int PageNumber) {
			ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_VD_ResetTextColor, PageNumber);
		}

		/// <summary>
		/// Resets the color of text in the output document on the current page.
		/// </summary>
		public void ResetTextColor() {
			ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, -1, APTK_prop_TK_VD_ResetTextColor, 0);
		}

		/// <summary>
		/// Saves the memory file to the hard drive.
		/// </summary>
		/// <param name="FileName">The filename to save the memory file to.</param>
		/// <returns>Returns 0 if the memory file was saved. Otherwise, an error code is returned.</returns>
		public int SaveMemoryToDisk(string FileName) {
			return ToolkitWrapper.APTK_GetPropertyLS(m_Toolkit, false, -1, APTK_prop_TK_L_S_SaveMemoryToDisk, FileName);
		}

		/// <summary>
		/// Sets a custom document information item of the output document.
		/// </summary>
		/// <param name="ItemName">Specifies the name of the custom item to update or create.</param>
		/// <param name="NewValue">The value of the item.</param>
		public void SetCustomDocInfo(string ItemName, string NewValue) {
			ToolkitWrapper.APTK_GetPropertyVDSSI(m_Toolkit, false, -1, APTK_prop_TK_VD_S_S_I_SetCustomDocInfo, ItemName, NewValue, 0);
		}

		/// <summary>
		/// Defines the PDF template to open for database output.
		/// </summary>
		/// <param name="InputPDFPath">The path and filename of the PDF template.</param>
		public void SetDBInputTemplate(string InputPDFPath) {
			ToolkitWrapper.APTK_GetPropertyVDS(m_Toolkit, false, -1, APTK_prop_TK_VD_S_SetDBInputTemplate, InputPDFPath);
		}

		/// <summary>
		/// Sets the separator used in DBToForm to separate multirow output.
		/// </summary>
		/// <param name="MultiRowSeparator">String to use as the separator.</param>
		public void SetDBMultiRowSeparator(string MultiRowSeparator) {
			ToolkitWrapper.APTK_GetPropertyVDS(m_Toolkit, false, -1, APTK_prop_TK_VD_S_SetDBMultiRowSeparator, MultiRowSeparator);
		}

		/// <summary>
		/// Sets the default merge flag used for database queries and merges.
		/// </summary>
		/// <param name="DefaultMergeFlag">The default merge flag.</param>
		public void SetDefaultDBMergeFlag(short DefaultMergeFlag) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_DefaultDBMergeFlag, DefaultMergeFlag);
		}

		/// <summary>
		/// Sets the parameters for EPM digital signatures
		/// </summary>
		/// <param name="SigNumber">Signature number.</param>
		/// <param name="UserID">Specifies the user ID</param>
		/// <param name="Password">Specifies the user password for EPM</param>
		public void SetEPMParams(int SigNumber, string UserID, string Password) {
			ToolkitWrapper.APTK_SetEPMParams(m_Toolkit, false, SigNumber, UserID, Password);
		}

		/// <summary>
		/// Sets the color information of flattened text.
		/// </summary>
		/// <param name="AmountRed">Amount of red to output.</param>
		/// <param name="AmountGreen">Amount of green to output.</param>
		/// <param name="AmountBlue">Amount of blue to output.</param>
		/// <param name="AmountGrey">Amount of gray to output.</param>
		/// <param name="FillMode">Fill mode for the color.</param>
		/// <param name="AmountStrokeRed">Amount of stroke red to output.</param>
		/// <param name="AmountStrokeGreen">Amount of stroke green to output.</param>
		/// <param name="AmountStrokeBlue">Amount of stroke blue to output.</param>
		/// <param name="AmountStrokeGrey">Amount of stroke gray to output.</param>
		public void SetFlattenedColorInfo(short AmountRed, short AmountGreen, short AmountBlue, short AmountGrey, short FillMode, short AmountStrokeRed, short AmountStrokeGreen, short AmountStrokeBlue, short AmountStrokeGrey) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIIIIII(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_I_I_I_I_I_SetFlattenedColorInfo, AmountRed, AmountGreen, AmountBlue, AmountGrey, FillMode, AmountStrokeRed, AmountStrokeGreen, AmountStrokeBlue, AmountStrokeGrey);
		}

		/// <summary>
		/// Sets the CMYK color information of flattened text.
		/// </summary>
		/// <param name="AmountCyan">Amount of cyan to output.</param>
		/// <param name="AmountMagenta">Amount of magenta to output.</param>
		/// <param name="AmountYellow">Amount of yellow to output.</param>
		/// <param name="AmountBlack">Amount of black to output.</param>
		/// <param name="FillMode">Fill mode for the color.</param>
		/// <param name="AmountStrokeCyan">Amount of stroke cyan to output.</param>
		/// <param name="AmountStrokeMagenta">Amount of stroke magenta to output.</param>
		/// <param name="AmountStrokeYellow">Amount of stroke yellow to output.</param>
		/// <param name="AmountStrokeBlack">Amount of stroke black to output.</param>
		public void SetFlattenedColorInfoCMYK(short AmountCyan, short AmountMagenta, short AmountYellow, short AmountBlack, short FillMode, short AmountStrokeCyan, short AmountStrokeMagenta, short AmountStrokeYellow, short AmountStrokeBlack) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIIIIII(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_I_I_I_I_I_SetFlattenedColorInfoCMYK, AmountCyan, AmountMagenta, AmountYellow, AmountBlack, FillMode, AmountStrokeCyan, AmountStrokeMagenta, AmountStrokeYellow, AmountStrokeBlack);
		}

		/// <summary>
		/// Sets the font name and size to use on form fields that are flattened.
		/// </summary>
		/// <param name="FontName">Name of font to set for flattened fields.</param>
		/// <param name="FontSize">Size of font in points.</param>
		public void SetFlattenedFont(string FontName, float FontSize) {
			ToolkitWrapper.APTK_GetPropertyISF(m_Toolkit, false, -1, APTK_prop_TK_I_S_F_SetFlattenedFont, FontName, FontSize);
		}

		/// <summary>
		/// Set the rotation for flattening field data onto form fields.
		/// </summary>
		/// <param name="Degrees">Degree of rotation.</param>
		public void SetFlattenedRotation(short Degrees) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_FlattenedRotation, Degrees);
		}

		/// <summary>
		/// Sets the font name and size to use once text is printed to the output form.
		/// </summary>
		/// <param name="FontName">Name of font to set.</param>
		/// <param name="FontSize">Size in points.</param>
		/// <param name="PageNumber">1-based page number.</param>
		/// <returns>Result of setting the font.</returns>
		public short SetFont(string FontName, float FontSize, int PageNumber) {
			return ToolkitWrapper.APTK_GetPropertyISFL(m_Toolkit, false, -1, APTK_prop_TK_I_S_F_SetFont, FontName, FontSize, PageNumber);
		}

		/// <summary>
		/// Sets the font name and size to use once text is printed to the output form.
		/// </summary>
		/// <param name="FontName">Name of font to set.</param>
		/// <param name="FontSize">Size in points.</param>
		/// <returns>Result of setting the font.</returns>
		public short SetFont(string FontName, float FontSize) {
			return ToolkitWrapper.APTK_GetPropertyISFL(m_Toolkit, false, -1, APTK_prop_TK_I_S_F_SetFont, FontName, FontSize, 0);
		}

		/// <summary>
		/// Sets the value of a form field by its name in the output document.
		/// </summary>
		/// <param name="FieldName">Name of the form field to set data for.</param>
		/// <param name="FieldData">Data to put in the form.</param>
		/// <param name="LeaveReadOnlyFlag">Read-only flag to use when setting the value.</param>
		public void SetFormFieldData(string FieldName, string FieldData, short LeaveReadOnlyFlag) {
			ToolkitWrapper.APTK_GetPropertyVDSSI(m_Toolkit, false, -1, APTK_prop_TK_VD_S_S_I_SetFormFieldData, FieldName, FieldData, LeaveReadOnlyFlag);
		}
		/// <summary>
		/// Sets the header font name and size for text printed to output pages.
		/// </summary>
		/// <param name="FontName">Name of font to set.</param>
		/// <param name="FontSize">Size in points.</param>
		/// <returns>Result of setting the font.</returns>
		public short SetHeaderFont(string FontName, float FontSize) {
			return ToolkitWrapper.APTK_GetPropertyISF(m_Toolkit, false, -1, APTK_prop_TK_I_S_F_SetHeaderFont, FontName, FontSize);
		}

		/// <summary>
		/// Adds a gray bar to the header of the output pages.
		/// </summary>
		/// <param name="X">The new X coordinate.</param>
		/// <param name="Y">The new Y coordinate.</param>
		/// <param name="Width">The width of the bar.</param>
		/// <param name="Height">The height of the bar.</param>
		/// <param name="GreyLevel">Amount of grey of the bar.</param>
		public void SetHeaderGreyBar(float X, float Y, float Width, float Height, float GreyLevel) {
			ToolkitWrapper.APTK_SetHeaderGreyBar(m_Toolkit, X, Y, Width, Height, GreyLevel);
		}

		/// <summary>
		/// Adds a horizontal line to the header of the output pages.
		/// </summary>
		/// <param name="X1">Beginning X position.</param>
		/// <param name="X2">Ending X position.</param>
		/// <param name="Y">Vertical position.</param>
		/// <param name="Width">Line width, in points.</param>
		public void SetHeaderHLine(float X1, float X2, float Y, float Width) {
			ToolkitWrapper.APTK_SetHeaderHLine(m_Toolkit, X1, X2, Y, Width);
		}

		/// <summary>
		/// Sets the header image of the output pages.
		/// </summary>
		/// <param name="ImageFileName">File name of header image to use in header.</param>
		/// <param name="X">X position of the image.</param>
		/// <param name="Y">Y position of the image.</param>
		/// <param name="Width">Width in points to output the image.</param>
		/// <param name="Height">Height in points to output the image.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <returns>Returns 0 if successful, otherwise an error value.</returns>
		public int SetHeaderImage(string ImageFileName, float X, float Y, float Width, float Height, bool PersistRatio) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_SetHeaderImage, ImageFileName, X, Y, Width, Height, PersistRatio);
		}

		/// <summary>
		/// Sets the header JPEG of the output pages.
		/// </summary>
		/// <param name="FileName">File Name of the jpg header.</param>
		/// <param name="X">Left position to place the header.</param>
		/// <param name="Y">Top position to place the header.</param>
		/// <param name="Width">Width in points.</param>
		/// <param name="Height">Height in points.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <returns>Returns 0 if successful, otherwise an error code is returned.</returns>
		public int SetHeaderJPEG(string FileName, float X, float Y, float Width, float Height, bool PersistRatio) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_SetHeaderJPEG, FileName, X, Y, Width, Height, PersistRatio);
		}

		/// <summary>
		/// Sets multiline header text of the output pages.
		/// </summary>
		/// <param name="FontName">Name of font.</param>
		/// <param name="FontSize">Size of font in points.</param>
		/// <param name="X">Left position of the space available.</param>
		/// <param name="Y">Top position of the space available.</param>
		/// <param name="Width">Width of the space available.</param>
		/// <param name="Height">Height of the space available.</param>
		/// <param name="Text">Text to display for the header.</param>
		/// <param name="Alignment">Alignment of the text.</param>
		public void SetHeaderMultilineText(string FontName, float FontSize, float X, float Y, float Width, float Height, string Text, short Alignment) {
			ToolkitWrapper.APTK_SetHeaderMultilineText(m_Toolkit, false, FontName, FontSize, X, Y, Width, Height, Text, Alignment);
		}

		/// <summary>
		/// Sets the header text rotation.
		/// </summary>
		/// <param name="RotationAngle">Angle to rotate the header text in.</param>
		public void SetHeaderRotation(short RotationAngle) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_HeaderRotation, RotationAngle);
		}

		/// <summary>
		/// Sets the text at a position on the header of the output page.
		/// </summary>
		/// <param name="X">X position to begin text.</param>
		/// <param name="Y">Y position to begin text.</param>
		/// <param name="Text">Text to display.</param>
		public void SetHeaderText(float X, float Y, string Text) {
			ToolkitWrapper.APTK_SetHeaderText(m_Toolkit, false, X, Y, Text);
		}

		/// <summary>
		/// Sets the background of the header text.
		/// </summary>
		/// <param name="UseBackground">Use background flag.</param>
		public void SetHeaderTextBackground(short UseBackground) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_HeaderTextBackground, UseBackground);
		}

		/// <summary>
		/// Sets the color to use for header text.
		/// </summary>
		/// <param name="AmountRed">Red color value.</param>
		/// <param name="AmountGreen">Green color value.</param>
		/// <param name="AmountBlue">Blue color value.</param>
		/// <param name="AmountGrey">Grey color value.</param>
		public void SetHeaderTextColor(short AmountRed, short AmountGreen, short AmountBlue, short AmountGrey) {
			ToolkitWrapper.APTK_GetPropertyVDIIII(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetHeaderTextColor, AmountRed, AmountGreen, AmountBlue, AmountGrey);
		}

		/// <summary>
		/// Sets the CMYK color to use for header text.
		/// </summary>
		/// <param name="AmountCyan">Cyan color value.</param>
		/// <param name="AmountMagenta">Magenta color value.</param>
		/// <param name="AmountYellow">Yellow color value.</param>
		/// <param name="AmountBlack">Black color value.</param>
		public void SetHeaderTextColorCMYK(short AmountCyan, short AmountMagenta, short AmountYellow, short AmountBlack) {
			ToolkitWrapper.APTK_GetPropertyVDIIII(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetHeaderTextColorCMYK, AmountCyan, AmountMagenta, AmountYellow, AmountBlack);
		}

		/// <summary>
		/// Sets the fill mode of header text.
		/// </summary>
		/// <param name="FillMode">Fill mode value.</param>
		public void SetHeaderTextFillMode(short FillMode) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_HeaderTextFillMode, FillMode);
		}

		/// <summary>
		/// Sets the stroke color of header text.
		/// </summary>
		/// <param name="AmountRed">Red color.</param>
		/// <param name="AmountGreen">Green color.</param>
		/// <param name="AmountBlue">Blue color.</param>
		/// <param name="AmountGrey">Grey color.</param>
		public void SetHeaderTextStrokeColor(short AmountRed, short AmountGreen, short AmountBlue, short AmountGrey) {
			ToolkitWrapper.APTK_GetPropertyVDIIII(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetHeaderTextStrokeColor, AmountRed, AmountGreen, AmountBlue, AmountGrey);
		}

		/// <summary>
		/// Sets the CMYK stroke color of header text.
		/// </summary>
		/// <param name="AmountCyan">Cyan color.</param>
		/// <param name="AmountMagenta">Magenta color.</param>
		/// <param name="AmountYellow">Yellow color.</param>
		/// <param name="AmountBlack">Black color.</param>
		public void SetHeaderTextStrokeColorCMYK(short AmountCyan, short AmountMagenta, short AmountYellow, short AmountBlack) {
			ToolkitWrapper.APTK_GetPropertyVDIIII(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetHeaderTextStrokeColorCMYK, AmountCyan, AmountMagenta, AmountYellow, AmountBlack);
		}

		/// <summary>
		/// Sets the header TIFF of the output pages.
		/// </summary>
		/// <param name="FileName">File Name of the TIFF header.</param>
		/// <param name="X">Left position to place the header.</param>
		/// <param name="Y">Top position to place the header.</param>
		/// <param name="Width">Width in points.</param>
		/// <param name="Height">Height in points.</param>
		/// <param name="PersistRatio">If true, keep the aspect ratio of the image.</param>
		/// <returns>Returns 0 if successful, otherwise an error code is returned.</returns>
		public int SetHeaderTIFF(string FileName, float X, float Y, float Width, float Height, bool PersistRatio) {
			return ToolkitWrapper.APTK_GetPropertyLSFFFFL(m_Toolkit, false, -1, APTK_prop_TK_L_S_F_F_F_F_L_SetHeaderTIFF, FileName, X, Y, Width, Height, PersistRatio);
		}

		/// <summary>
		/// Adds a vertical line to the header of the output pages.
		/// </summary>
		/// <param name="Y1">Beginning Y position.</param>
		/// <param name="Y2">Ending Y position.</param>
		/// <param name="X">Horizontal position.</param>
		/// <param name="Width">Line width in points.</param>
		public void SetHeaderVLine(float Y1, float Y2, float X, float Width) {
			ToolkitWrapper.APTK_SetHeaderVLine(m_Toolkit, Y1, Y2, X, Width);
		}

		/// <summary>
		/// Sets a page number in the header of the output pages.
		/// </summary>
		/// <param name="X">The new X coordinate.</param>
		/// <param name="Y">The new Y coordinate.</param>
		/// <param name="Text">Text prepended to the page number.</param>
		/// <param name="FirstPageNbr">The page number to print on the first page.</param>
		public void SetHeaderWPgNbr(float X, float Y, string Text, int FirstPageNbr) {
			ToolkitWrapper.APTK_SetHeaderWPgNbr(m_Toolkit, false, X, Y, Text, FirstPageNbr);
		}

		/// <summary>
		/// Sets document information properties for the PDF output file.
		/// </summary>
		/// <param name="Title">Document title</param>
		/// <param name="Subject">Document subject</param>
		/// <param name="Author">Document author</param>
		/// <param name="Keywords">Document keywords</param>
		public void SetInfo(string Title, string Subject, string Author, string Keywords) {
			ToolkitWrapper.APTK_SetInfo(m_Toolkit, false, Title, Subject, Author, Keywords);
		}

		/// <summary>
		/// Sets the input passwords when opening a secured document.
		/// </summary>
		/// <param name="UserPassword">User password.</param>
		/// <param name="OwnerPassword">Owner password.</param>
		public void SetInputPasswords(string UserPassword, string OwnerPassword) {
			ToolkitWrapper.APTK_GetPropertyVDSSI(m_Toolkit, false, -1, APTK_prop_TK_VD_S_S_I_SetInputPasswords, UserPassword, OwnerPassword, 0);
		}

		/// <summary>
		/// Sets the master query for database output.
		/// </summary>
		/// <param name="ConnectionString">Connection string to use to connect to the database.</param>
		/// <param name="UserID">UserID for the connection to the database.</param>
		/// <param name="Password">Password for the UserID.</param>
		/// <param name="Options">Additional options for database connectivity.</param>
		/// <param name="QueryString">Query to run against the database.</param>
		/// <returns>Returns 0 if successful, otherwise an error value.</returns>
		public int SetMasterQuery(string ConnectionString, string UserID, string Password, int Options, string QueryString) {
			return ToolkitWrapper.APTK_SetMasterQuery(m_Toolkit, false, ConnectionString, UserID, Password, Options, QueryString);
		}

		/// <summary>
		/// Sets the ArtBox of the PDF output file.
		/// </summary>
		/// <param name="LLX">Lower left X</param>
		/// <param name="LLY">Lower left Y</param>
		/// <param name="URX">Upper right X</param>
		/// <param name="URY">Upper right Y</param>
		public void SetOutputArtBox(float LLX, float LLY, float URX, float URY) {
			ToolkitWrapper.APTK_SetOutputArtBox(m_Toolkit, LLX, LLY, URX, URY);
		}

		/// <summary>
		/// Sets the BleedBox of the PDF output file.
		/// </summary>
		/// <param name="LLX">Lower left X</param>
		/// <param name="LLY">Lower left Y</param>
		/// <param name="URX">Upper right X</param>
		/// <param name="URY">Upper right Y</param>
		public void SetOutputBleedBox(float LLX, float LLY, float URX, float URY) {
			ToolkitWrapper.APTK_SetOutputBleedBox(m_Toolkit, LLX, LLY, URX, URY);
		}


		/// <summary>
		/// Sets the CropBox of the PDF output file.
		/// </summary>
		/// <param name="LLX">Lower left X</param>
		/// <param name="LLY">Lower left Y</param>
		/// <param name="URX">Upper right X</param>
		/// <param name="URY">Upper right Y</param>
		public void SetOutputCropBox(float LLX, float LLY, float URX, float URY) {
			ToolkitWrapper.APTK_SetOutputCropBox(m_Toolkit, LLX, LLY, URX, URY);
		}

		/// <summary>
		/// Sets the TrimBox of the PDF output file.
		/// </summary>
		/// <param name="LLX">Lower left X</param>
		/// <param name="LLY">Lower left Y</param>
		/// <param name="URX">Upper right X</param>
		/// <param name="URY">Upper right Y</param>
		public void SetOutputTrimBox(float LLX, float LLY, float URX, float URY) {
			ToolkitWrapper.APTK_SetOutputTrimBox(m_Toolkit, LLX, LLY, URX, URY);
		}

		/// <summary>
		/// Sets the rotation for the output pages.
		/// </summary>
		/// <param name="Rotation">The angle of the new rotation of the output pages.</param>
		public void SetOutputRotation(short Rotation) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_OutputRotation, Rotation);
		}

		/// <summary>
		/// Sets the output document security information including the user and owner passwords.
		/// </summary>
		/// <param name="UserPassword">User password.</param>
		/// <param name="OwnerPassword">Owner password.</param>
		/// <param name="CanPrint">Restrict or allow users to print.</param>
		/// <param name="CanEdit">Restrict or allow users to edit.</param>
		/// <param name="CanCopy">Restrict or allow users to copy.</param>
		/// <param name="CanModify">Restrict or allow users to modify.</param>
		public void SetOutputSecurity(string UserPassword, string OwnerPassword, bool CanPrint, bool CanEdit, bool CanCopy, bool CanModify) {
			ToolkitWrapper.APTK_SetOutputSecurity(m_Toolkit, false, UserPassword, OwnerPassword, CanPrint, CanEdit, CanCopy, CanModify);
		}

		///<summary>
		/// Sets the output document 128-bit security information including the user and owner passwords.
		/// </summary>
		/// <param name="UserPassword">User password.</param>
		/// <param name="OwnerPassword">Owner password.</param>
		/// <param name="CanPrint">Restrict or allow users to print.</param>
		/// <param name="CanEdit">Restrict or allow users to edit.</param>
		/// <param name="CanCopy">Restrict or allow users to copy.</param>
		/// <param name="CanModify">Restrict or allow users to modify.</param>
		/// <param name="CanFillInFormFields">Restrict or allow users to Fill In Form Fields.</param>
		/// <param name="CanMakeAccessible">Restrict or allow users to Make the Document Accessible.</param>
		/// <param name="CanAssemble">Restrict or allow users to Assemble.</param>
		/// <param name="CanReproduce">Restrict or allow users to Reproduce.</param>
		public void SetOutputSecurity128(string UserPassword, string OwnerPassword, bool CanPrint, bool CanEdit, bool CanCopy, bool CanModify, bool CanFillInFormFields, bool CanMakeAccessible, bool CanAssemble, bool CanReproduce) {
			ToolkitWrapper.APTK_SetOutputSecurity128(m_Toolkit, false, UserPassword, OwnerPassword, CanPrint, CanEdit, CanCopy, CanModify, CanFillInFormFields, CanMakeAccessible, CanAssemble, CanReproduce);
		}

		/// <summary>
		/// Sets input parameters for registering the product.
		/// </summary>
		/// <param name="UserString">The registration user string.</param>
		/// <param name="LicenseKey">The license key.</param>
		public void SetRegistrationCode(string UserString, string LicenseKey) {
			ToolkitWrapper.APTK_GetPropertyVDSSI(m_Toolkit, false, -1, APTK_prop_TK_VD_S_S_I_SetRegistrationCode, UserString, LicenseKey, 0);
		}

		/// <summary>
		/// Sets the color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountRed">Amount of red to output.</param>
		/// <param name="AmountGreen">Amount of green to output.</param>
		/// <param name="AmountBlue">Amount of blue to output.</param>
		/// <param name="AmountGrey">Amount of gray to output.</param>
		/// <param name="PageNumber">Page number to set the text color for.</param>
		public void SetTextColor(short AmountRed, short AmountGreen, short AmountBlue, short AmountGrey, int PageNumber) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextColor, AmountRed, AmountGreen, AmountBlue, AmountGrey, PageNumber);
		}

		/// <summary>
		/// Sets the color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountRed">Amount of red to output.</param>
		/// <param name="AmountGreen">Amount of green to output.</param>
		/// <param name="AmountBlue">Amount of blue to output.</param>
		/// <param name="AmountGrey">Amount of gray to output.</param>
		public void SetTextColor(short AmountRed, short AmountGreen, short AmountBlue, short AmountGrey) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextColor, AmountRed, AmountGreen, AmountBlue, AmountGrey, 0);
		}

		/// <summary>
		/// Sets the CMYK color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountCyan">Amount of cyan to output.</param>
		/// <param name="AmountMagenta">Amount of magenta to output.</param>
		/// <param name="AmountYellow">Amount of yellow to output.</param>
		/// <param name="AmountBlack">Amount of black to output.</param>
		/// <param name="PageNumber">Page number to set the text color for.</param>
		public void SetTextColorCMYK(short AmountCyan, short AmountMagenta, short AmountYellow, short AmountBlack, int PageNumber) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextColorCMYK, AmountCyan, AmountMagenta, AmountYellow, AmountBlack, PageNumber);
		}

		/// <summary>
		/// Sets the CMYK color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountCyan">Amount of cyan to output.</param>
		/// <param name="AmountMagenta">Amount of magenta to output.</param>
		/// <param name="AmountYellow">Amount of yellow to output.</param>
		/// <param name="AmountBlack">Amount of black to output.</param>
		public void SetTextColorCMYK(short AmountCyan, short AmountMagenta, short AmountYellow, short AmountBlack) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextColorCMYK, AmountCyan, AmountMagenta, AmountYellow, AmountBlack, 0);
		}

		/// <summary>
		/// Set the method for filling text when performing output.
		/// </summary>
		/// <param name="FillMode">Type of fill method to use.</param>
		public void SetTextFillMode(short FillMode) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_TextFillMode, FillMode);
		}

		/// <summary>
		/// Sets the rotation of text printed to the output form.
		/// </summary>
		/// <param name="RotationAngle">Rotation angle.</param>
		public void SetTextRotation(short RotationAngle) {
			ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, -1, APTK_prop_TK_I_TextRotation, RotationAngle);
		}

		/// <summary>
		/// Sets the stroke color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountRed">Amount red.</param>
		/// <param name="AmountGreen">Amount green.</param>
		/// <param name="AmountBlue">Amount Blue.</param>
		/// <param name="AmountGrey">Amount gray.</param>
		/// <param name="PageNumber">The 1-based page number of the text to set the stroke color of.</param>
		public void SetTextStrokeColor(short AmountRed, short AmountGreen, short AmountBlue, short AmountGrey, int PageNumber) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextStrokeColor, AmountRed, AmountGreen, AmountBlue, AmountGrey, PageNumber);
		}

		/// <summary>
		/// Sets the stroke color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountRed">Amount red.</param>
		/// <param name="AmountGreen">Amount green.</param>
		/// <param name="AmountBlue">Amount Blue.</param>
		/// <param name="AmountGrey">Amount gray.</param>
		public void SetTextStrokeColor(short AmountRed, short AmountGreen, short AmountBlue, short AmountGrey) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextStrokeColor, AmountRed, AmountGreen, AmountBlue, AmountGrey, 0);
		}

		/// <summary>
		/// Sets the CMYK stroke color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountCyan">Amount Cyan.</param>
		/// <param name="AmountMagenta">Amount Magenta.</param>
		/// <param name="AmountYellow">Amount Yellow.</param>
		/// <param name="AmountBlack">Amount Black.</param>
		/// <param name="PageNumber">The 1-based page number of the text to set the stroke color of.</param>
		public void SetTextStrokeColorCMYK(short AmountCyan, short AmountMagenta, short AmountYellow, short AmountBlack, int PageNumber) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextStrokeColorCMYK, AmountCyan, AmountMagenta, AmountYellow, AmountBlack, PageNumber);
		}

		/// <summary>
		/// Sets the CMYK stroke color of text once it is printed to the output form.
		/// </summary>
		/// <param name="AmountCyan">Amount Cyan.</param>
		/// <param name="AmountMagenta">Amount Magenta.</param>
		/// <param name="AmountYellow">Amount Yellow.</param>
		/// <param name="AmountBlack">Amount Black.</param>
		public void SetTextStrokeColorCMYK(short AmountCyan, short AmountMagenta, short AmountYellow, short AmountBlack) {
			ToolkitWrapper.APTK_GetPropertyVDIIIIL(m_Toolkit, -1, APTK_prop_TK_VD_I_I_I_I_SetTextStrokeColorCMYK, AmountCyan, AmountMagenta, AmountYellow, AmountBlack, 0);
		}

		/// <summary>
		/// Sets the Viewer Preferences for the output PDF document.
		/// </summary>
		/// <param name="HideToolbar">Determines whether or not to hide the toolbar when viewing the PDF</param>
		/// <param name="HideMenubar">Determines whether or not to hide the menubar when viewing the PDF</param>
		/// <param name="HideWindowUI">Determines whether or not to hide the window user interface when viewing the PDF</param>
		/// <param name="FitWindow">Determines whether or not to fit the window to the document when viewing the PDF</param>
		/// <param name="CenterWindow">Determines whether or not to center the window when viewing the PDF</param>
		public void SetViewerPreferences(bool HideToolbar, bool HideMenubar, bool HideWindowUI, bool FitWindow, bool CenterWindow) {
			ToolkitWrapper.APTK_SetViewerPreferences(m_Toolkit, HideToolbar, HideMenubar, HideWindowUI, FitWindow, CenterWindow);
		}

		///<summary>
		/// Digitally sign a file with a pre-existing Signature field in the input PDF document.
		/// </summary>
		/// <param name="SigNumber">Number of the signature.</param>
		/// <param name="InputFileName">Specifies the input PDF file to be digitally signed.</param>
		/// <param name="OutputFileName"> Specifies the output file with the digital signature.</param>
		/// <param name="FieldName">Specifies the name of the Signature Field to be signed in the File.</param>
		/// <param name="Location"> Stored in PDF file signature dictionary. Suggests the physical location where the document is signed.</param>
		/// <param name="Reason"> Stored in PDF file signature dictionary. Indicates the reason for apply a digital signature.</param>
		/// <param name="ContactInfo"> Stored in PDF file signature dictionary. Provide contact information of the signature signing entity.</param>
		/// <param name="AppearanceInfo">Set this string within the signature field.</param>
		/// <param name="Flags">Flags of the signature field.</param>
		/// <param name="AltText">Use this as the AltText string for the signature field</param>
		/// <param name="AltTextFont">Use this as the AltText Font for the signature field</param>
		/// <param name="AltTextFontSize">Use this as the AltTextSize for the signature field</param>
		/// <param name="Encoding">Options for signature encoding.</param>
		///<returns> Return 0 if successful, otherwise an error code is returned.</returns>
		public int SignExistingField(int SigNumber, string InputFileName, string OutputFileName, string FieldName, string Location, string Reason, string ContactInfo, string AppearanceInfo, int Flags, string AltText, string AltTextFont, float AltTextFontSize, int Encoding) {
			return ToolkitWrapper.APTK_SignExistingField(m_Toolkit, false, SigNumber, InputFileName, OutputFileName, FieldName, Location, Reason, ContactInfo, AppearanceInfo, Flags, AltText, AltTextFont, AltTextFontSize, Encoding);
		}

		///<summary>
		/// Digitally sign the output document.
		/// </summary>
		/// <param name="SigNumber">Number of the signature.</param>
		/// <param name="Location"> Stored in PDF file signature dictionary. Suggests the physical location where the document is signed.</param>
		/// <param name="Reason"> Stored in PDF file signature dictionary. Indicates the reason for apply a digital signature.</param>
		/// <param name="ContactInfo"> Stored in PDF file signature dictionary. Provide contact information of the signature signing entity.</param>
		/// <param name="Encoding">Options for signature encoding.</param>
		public void SignOutputFile(int SigNumber, string Location, string Reason, string ContactInfo, int Encoding) {
			ToolkitWrapper.APTK_SignOutputFile(m_Toolkit, false, SigNumber, Location, Reason, ContactInfo, Encoding);
		}

		/// <summary>
		/// Stitches a page of a PDF file onto the PDF output document.
		/// </summary>
		/// <param name="FileName">PDF Filename to stitch into this pages output.</param>
		/// <param name="PageNumber">The one-based page number inside of the PDF file to stitch in.</param>
		/// <param name="X">X position to begin output on destination output page.</param>
		/// <param name="Y">Y position to begin output on destination output page.</param>
		/// <param name="Width">Width in points to output the page.</param>
		/// <param name="Height">Height in points to output the page.</param>
		/// <param name="Rotation">Specifies the angle to rotate the stitched page.</param>
		///<returns>Result of the operation.</returns>
		public short StitchPDF(string FileName, int PageNumber, float X, float Y, float Width, float Height, short Rotation) {
			return ToolkitWrapper.APTK_StitchPDF(m_Toolkit, false, FileName, PageNumber, X, Y, Width, Height, Rotation);
		}
		
		/// <summary>
		/// Creates a PDF document from a TIFF image file.
		/// </summary>
		/// <param name="ImageFileName">The TIFF image to create the PDF document from.</param>
		/// <param name="PDFFileName">Filename to save the results to.</param>
		/// <returns>Returns 0 if successful, or an error value</returns>
		public int TIFFToPDF(string ImageFileName, string PDFFileName) {
			return ToolkitWrapper.APTK_GetPropertyLSS(m_Toolkit, false, -1, APTK_prop_TK_L_S_S_TIFFToPDF, ImageFileName, PDFFileName);
		}

		/// <summary>
		/// Converts a Datetime object to a PDF format Date.
		/// </summary>
		/// <param name="InDate">This is the date input.</param>
		/// <returns>Returns the PDF format Date string for InDate.</returns>
		public string ToPDFDate(DateTime InDate) {
			return ToolkitWrapper.APTK_ToPDFDate(m_Toolkit, InDate);
		}

		/// <summary>
		/// Uses a database map file.
		/// </summary>
		/// <param name="PathToMapFile">Path of the database map file.</param>
		public void UseMapFile(string PathToMapFile) {
			ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_UseMapFile, PathToMapFile);
		}

		///<summary>
		/// Digitally sign a file with a visible signature.
		/// </summary>
		/// <param name="SigNumber">Number of the signature.</param>
		/// <param name="InputFileName">Specifies the PDF file to be digitally signed.</param>
		/// <param name="OutputFileName"> Specifies the output file with the digital signature.</param>
		/// <param name="Location"> Stored in PDF file signature dictionary. Suggests the physical location where the document is signed.</param>
		/// <param name="Reason"> Stored in PDF file signature dictionary. Indicates the reason for apply a digital signature.</param>
		/// <param name="ContactInfo"> Stored in PDF file signature dictionary. Provide contact information of the signature signing entity.</param>
		/// <param name="AppearanceInfo">Set this string within the signature field.</param>
		/// <param name="Flags">Flags of the signature field.</param>
		/// <param name="AltText">Use this as the AltText string for the signature field</param>
		/// <param name="AltTextFont">Use this as the AltText Font for the signature field</param>
		/// <param name="AltTextFontSize">Use this as the AltTextSize for the signature field</param>
		/// <param name="LLX">Lower left X.</param>
		/// <param name="LLY">Lower Left Y.</param>
		/// <param name="Width">Width of the form field.</param>
		/// <param name="Height">Height of the form field.</param>
		/// <param name="PageNumber">Page number to put the signature and signature field onto in the PDF.</param>
		/// <param name="Encoding">Options for signature encoding.</param>
		///<returns> Return 0 if successful, otherwise an error code is returned.</returns>
		public int VisiblySignFile(int SigNumber, string InputFileName, string OutputFileName, string Location, string Reason, string ContactInfo, string AppearanceInfo, int Flags, string AltText, string AltTextFont, float AltTextFontSize, float LLX, float LLY, float Width, float Height, int PageNumber, int Encoding) {
			return ToolkitWrapper.APTK_VisiblySignFile(m_Toolkit, false, SigNumber, InputFileName, OutputFileName, Location, Reason, ContactInfo, AppearanceInfo, Flags, AltText, AltTextFont, AltTextFontSize, LLX, LLY, Width, Height, PageNumber, Encoding);
		}
		
		/// <summary>
		/// Writes custom data into the stream of a page of the document.
		/// </summary>
		/// <param name="DataToAdd">Data that should be added.</param>
		/// <param name="PageNumber">Page to add the data to.</param>
		/// <returns>Returns 0 if successful, otherwise an error value.</returns>
		public int AddToStream(string DataToAdd, int PageNumber) {
			return ToolkitWrapper.APTK_AddToStream(m_Toolkit, false, DataToAdd, PageNumber);
		}
		
		/// <summary>
		/// Exports all the comments from a page.
		/// </summary>
		/// <param name="PageNumber">Page to get comments from.</param>
		/// <returns>Returns the comments on the page.</returns>
		public string ExportComments(int PageNumber) {
			return ToolkitWrapper.APTK_ExportComments(m_Toolkit, PageNumber);
		}

		/// <summary>
		/// Exports the form(s) to XML.
		/// </summary>
		/// <param name="TopElement">Name of the top XML element.</param>
		/// <param name="DefaultSeparator">Default separator.</param>
		/// <returns>Returns the XML buffer</returns>
		public string ExportFormAsXML(string TopElement, string DefaultSeparator) {
			return ToolkitWrapper.APTK_ExportFormAsXML(m_Toolkit, false, TopElement, DefaultSeparator);
		}
		
		/// <summary>
		/// Sets form field data from XML data.
		/// </summary>
		/// <param name="XMLData">XML data to load as an input stream.</param>
		/// <param name="DefaultFlag">Default flag to set the data with.</param>
		/// <param name="Options">Options.</param>
		/// <param name="DefaultSeparator">Default separator.</param>
		/// <returns>Returns 0 if successful, otherwise an error value.</returns>
		public int XMLSetFormFieldData(string XMLData, int DefaultFlag, int Options, string DefaultSeparator) {
			return ToolkitWrapper.APTK_SetFormStream(m_Toolkit, false, XMLData, Options, DefaultFlag, DefaultSeparator, 1);
		}

		/// <summary>
		/// Writes a fingerprint.
		/// </summary>
		/// <param name="FileName">Filename of fingerprint.</param>
		public void WriteFingerprint(string FileName) {
			ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, -1, APTK_prop_TK_S_WriteFingerprint, FileName);
		}

		/// <summary>
		/// Gets the Form Field Info on a particular form field instance
		/// If an instance is not found, a null is returned.
		/// </summary>
		/// <param name="FieldName">field name on the form</param>
		/// <param name="Instance">The instance of the field if it appears multiple times on the document.</param>
		public FieldInfo FieldInfo(string FieldName, short Instance) {
			int FieldP = 0;
			FieldP = ToolkitWrapper.APTK_GetFieldInfo(m_Toolkit, false, FieldName, Instance);
			if(FieldP > 0) {
				FieldInfo oFI = new FieldInfo();
				oFI.InternalUseOnly(m_Toolkit, FieldP);
				return oFI;
			} else return null;
		}

		/// <summary>
		/// Creates an instance of the Text2PDF class for formatting text documents to PDF.
		/// </summary>
		public Text2PDF Text2PDFObject() {
			int ret = ToolkitWrapper.APTK_Text2PDFObject(m_Toolkit);
			if(ret > 0) {
				Text2PDF oT2PDO = new Text2PDF();
				oT2PDO.InternalUseOnly(m_Toolkit,ret);
				return oT2PDO;
			} else return null;
		}
	}
}
