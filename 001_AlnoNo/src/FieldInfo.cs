/*
 * Wraps one form field held by the native toolkit as a .NET object. The class keeps only two
 * integer handles, one for the toolkit and one for the field-info record. Every property getter
 * and setter passes those handles and a numeric property ID from the constant table to
 * ToolkitWrapper, so apart from the list-item collection nothing is cached on this side.
 * InternalUseOnly must store the handles before any property or ListItems is used, because every
 * call passes whatever the two fields hold. Plain values go through the string, short, float or
 * long accessors, boolean flags travel as integers, and the event scripts and first list display
 * name use indexed string slots. ListItems builds a ListItems collection of ListItem objects once
 * and then reuses it; each item shares this field's handles and differs only by its index.
 */
using System;

namespace AlnoNo
{
    public class FieldInfo
    {
        private const int APTK_prop_FI_First           = 2001;

        /// <summary>
        /// Property IDs the toolkit uses to select a value. In the properties below, S_ IDs go
        /// through the string accessors, F_ IDs through float, I_ IDs through short and L_ IDs
        /// through the long accessors. The F_I_ colors and the S_L_ IDs are read and written as
        /// strings. Changing a number here changes which native property every matching getter and
        /// setter reads or writes.
        /// </summary>
        private const int APTK_prop_FI_F_Top			= 2001;
        private const int APTK_prop_FI_F_Left			= 2002;
        private const int APTK_prop_FI_F_Width			= 2003;
        private const int APTK_prop_FI_F_Height		= 2004;
        private const int APTK_prop_FI_S_FontName		= 2005;
        private const int APTK_prop_FI_F_FontSize		= 2006;
        private const int APTK_prop_FI_F_DisplayOffset = 2007;		//this is for things like STRIKEOUT where you need to move the shape over a bit
        private const int APTK_prop_FI_I_Alignment		= 2008;		//0=Right, 1=Center, 2=Left
        private const int APTK_prop_FI_L_Flags			= 2009;		//0x03=Bold/Italic, 0x04=Underline
        private const int APTK_prop_FI_I_AmountRed		= 2010;		//this is the color of the font
        private const int APTK_prop_FI_I_AmountGreen	= 2011;		//this is the color of the font
        private const int APTK_prop_FI_I_AmountBlue	= 2012;		//this is the color of the font
        private const int APTK_prop_FI_S_FieldType		= 2013;
        private const int APTK_prop_FI_I_Rotation		= 2014;		//degrees of rotation
        private const int APTK_prop_FI_I_MaxLength		= 2015;		//how many chars can be entered in the textbox
        private const int APTK_prop_FI_L_PageNumber	= 2016;		//the number of the page to put the shape on
        private const int APTK_prop_FI_S_FormatString	= 2017;		//what's the format of the content of the field
        private const int APTK_prop_FI_S_JavaScript	= 2018;		//the JavaScript for the PDF
        private const int APTK_prop_FI_S_Description	= 2019;		//an good, text description of the field that is displayed when hovering over the field
        private const int APTK_prop_FI_S_actionScript	= 2020;		//a JavaScript that is used to help been in the execution of the JavaScript for the right spot
        private const int APTK_prop_FI_S_defaultValue	= 2021;		//the default value of the field
        private const int APTK_prop_FI_S_Name			= 2022;		//the name of the field which is typically not displayed
        private const int APTK_prop_FI_L_IsHidden		= 2023;		//the field is hidden
        private const int APTK_prop_FI_L_IsPrintable	= 2024;		//the field is printable
        private const int APTK_prop_FI_L_NoZoom		= 2025;
        private const int APTK_prop_FI_L_NoRotate		= 2026;		//the field cannot be rotated
        private const int APTK_prop_FI_L_NoView		= 2027;
        private const int APTK_prop_FI_L_IsReadOnly	= 2028;		//the field is read only
        private const int APTK_prop_FI_L_IsLocked		= 2029;		//the field is locked
        private const int APTK_prop_FI_L_RadiosInUnison= 2030;		//for radiobuttons, they are set to in unison
        private const int APTK_prop_FI_L_IsMultiline	= 2031;		//this is a multiline control
        private const int APTK_prop_FI_L_IsPassword	= 2032;		//the contents of this is a password
        private const int APTK_prop_FI_L_IsFileSelect	= 2033;		//special file stuff in PDFs
        private const int APTK_prop_FI_L_DoNotSpellCheck= 2034;	//do not spell check this field
        private const int APTK_prop_FI_L_DoNotScroll	= 2035;		//this field cannot be scrolled
        private const int APTK_prop_FI_L_IsComb		= 2036;
        private const int APTK_prop_FI_L_NumBorderColors=2037;		//not used
        private const int APTK_prop_FI_L_NoToggleOnOff	= 2038;	//radiobuttons cannot be turned off by the user
        private const int APTK_prop_FI_L_Required		= 2039;		//field is required
        private const int APTK_prop_FI_L_IsCombo		= 2040;		//this field is a combobox
        private const int APTK_prop_FI_L_IsRadioButton	= 2041;	//this field is a radiobutton
        private const int APTK_prop_FI_L_IsPushButton	= 2042;	//this field is a pushbutton		    
        private const int APTK_prop_FI_L_EditCombo		= 2043;		//this field is an editable combobox
        private const int APTK_prop_FI_L_ListSort		= 2044;		//the values are sorted
        private const int APTK_prop_FI_L_ListMultiSelect=2045;		//multple values can be selected
        private const int APTK_prop_FI_L_CommitOnChange= 2046;		//commit on change
        private const int APTK_prop_FI_F_I_BorderColor	= 2047;		//bordercolor (color of the rectangle around the object)
        private const int APTK_prop_FI_F_I_FillColor	= 2048;		//the fill color
        private const int APTK_prop_FI_I_BorderWidth	= 2049;		//the width in PDF points of the border rectangle
        private const int APTK_prop_FI_S_ValidationScript=2050;	//validation JavaScript
        private const int APTK_prop_FI_S_KeyDownFormat	= 2051;	//key down format
        private const int APTK_prop_FI_S_ButtonTextNormal		= 2052;	//the text in the button
        private const int APTK_prop_FI_S_ButtonTextRollover	= 2053;	//rollover text for the button
        private const int APTK_prop_FI_S_ButtonTextAlternate	= 2054;//alternate text for button
        private const int APTK_prop_FI_L_NumFillColors			= 2055;//not used
        private const int APTK_prop_FI_L_L_Color				= 2056;//toolkit return stuff, not used
        private const int APTK_prop_FI_S_L_Color				= 2057;
        private const int APTK_prop_FI_L_Type					= 2058;//the type of field it is
        private const int APTK_prop_FI_S_ExportValue			= 2059;//if its a radiobutton or aTextSelection, this is the value that should be passed into the PDF if it is selected
        private const int APTK_prop_FI_L_CheckboxStyle			= 2060;//the style value for the checkbox types
        /// <summary>
        /// The index passed with this ID picks the event slot, as the script properties below use
        /// it: 0 mouse down, 1 mouse up, 2 mouse entry, 3 mouse exit, 4 focus, 5 blur.
        /// </summary>
        private const int APTK_prop_FI_S_L_AAScript			= 2061;//indexed value for thet additional actions script
        /// <summary>
        /// In this class only index 0 is read, by GetFirstDisplayName.
        /// </summary>
        private const int APTK_prop_FI_S_L_ListDisplay			= 2062;//for list boxes, the item to be displayed
        private const int APTK_prop_FI_S_L_ListExport			= 2063;//for list boxes, the item to be exported
        private const int APTK_prop_FI_L_ListItemDelete		= 2064;//if you want to have your program delete items off of the list for some reason
        private const int APTK_prop_TK_VD_S_S_I_AddList			= 2065;//you pass in 2 strings that can be displayed indepently
        /// <summary>
        /// Read once, on the first ListItems call, to decide how many ListItem objects to create.
        /// </summary>
        private const int APTK_prop_FI_L_ListCount				= 2066;//the number of items in the linked list
        private const int APTK_prop_FI_S_Value					= 2067;//the value currently in the field
        private const int APTK_prop_FI_F_Bottom					= 2068;//the bottom coord of the object
        /// <summary>
        /// Exposed only through a getter, so this class never writes to this ID.
        /// </summary>
        private const int APTK_prop_FI_S_OriginalValue			= 2069;


        /// <summary>
        /// Handle of this field's record in the toolkit. It is the object argument of every
        /// property call and is also handed to the cached list collection and each of its items.
        /// </summary>
        internal int m_FieldInfoPointer;
        /// <summary>
        /// Handle of the toolkit instance. It is the first argument of every ToolkitWrapper call
        /// made by this class.
        /// </summary>
        internal int m_Toolkit;
        /// <summary>
        /// Stays null until ListItems first runs. After that it holds the built collection, which
        /// every later call reuses.
        /// </summary>
        internal ListItems m_ListItems;

        /// <summary>
        /// Binds this wrapper to a native field by storing the two handles, and must run before any
        /// property is touched. Calling it again retargets every property at once. It does not
        /// rebuild an already cached ListItems collection, so that collection and its items keep
        /// the handles they were given when they were built.
        /// </summary>
        internal void InternalUseOnly(int m_TKPtr, int m_FIOPtr)
        {
            m_Toolkit = m_TKPtr;
            m_FieldInfoPointer = m_FIOPtr;
        }

        /// <summary>
        /// Every string property reads with APTK_GetPropertyString and writes with
        /// APTK_SetPropertyString, passing false for the wrapper's extra flag. The value is not
        /// stored on this object, so a read after a write returns whatever the toolkit then holds.
        /// </summary>
        public string ActionScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_actionScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_actionScript, value);
            }
        }

        /// <summary>
        /// Typed as short, so only -32768 to 32767 can be set. The value is passed on unchanged,
        /// and this class does no check against the alignment codes.
        /// </summary>
        public short Alignment
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_Alignment);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_Alignment, value);
            }
        }

        /// <summary>
        /// Blue is one of three separate short channels for the font color, along with AmountGreen
        /// and AmountRed. Each channel has its own ID and its own call, so changing a whole color
        /// takes three setter calls.
        /// </summary>
        public short AmountBlue
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_AmountBlue);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_AmountBlue, value);
            }
        }

        public short AmountGreen
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_AmountGreen);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_AmountGreen, value);
            }
        }

        public short AmountRed
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_AmountRed);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_AmountRed, value);
            }
        }

        /// <summary>
        /// Read and written as a string through the fill-color ID, like BorderColor. This differs
        /// from the font color, which is split into the three short channels.
        /// </summary>
        public string BackgroundColor   //aka Fill Color
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_I_FillColor);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_F_I_FillColor, value);
            }
        }

        /// <summary>
        /// Uses its own ID, separate from the fill color and from Color. A string written here is
        /// passed on as-is, with no parsing on this side.
        /// </summary>
        public string BorderColor
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_I_BorderColor);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_F_I_BorderColor, value);
            }
        }

        /// <summary>
        /// Short-typed like the other I_ properties, so the width is a whole number passed straight
        /// to the toolkit.
        /// </summary>
        public short BorderWidth
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_BorderWidth);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_BorderWidth, value);
            }
        }

        /// <summary>
        /// Stored under its own ID, separate from Top and Height. This class does not work out any
        /// one of these from the others, and setting one makes no call for the rest.
        /// </summary>
        public float Bottom
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Bottom);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Bottom, value);
            }
        }

        /// <summary>
        /// ButtonTextAlternate, ButtonTextNormal and ButtonTextRollover each map to a distinct ID,
        /// so the text for each button state is set by a separate call.
        /// </summary>
        public string ButtonTextAlternate
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_ButtonTextAlternate);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_ButtonTextAlternate, value);
            }
        }

        public string ButtonTextNormal
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_ButtonTextNormal);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_ButtonTextNormal, value);
            }
        }

        public string ButtonTextRollover
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_ButtonTextRollover);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_ButtonTextRollover, value);
            }
        }

        /// <summary>
        /// Passed through as a raw int by the long accessors. This class does not interpret or
        /// limit the style number.
        /// </summary>
        public int CheckBoxStyle
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_CheckboxStyle);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_CheckboxStyle, value);
            }
        }

        /// <summary>
        /// Uses the S_L_Color ID, which is a different slot from BackgroundColor, BorderColor and
        /// the AmountRed, AmountGreen and AmountBlue channels.
        /// </summary>
        public string Color
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_L_Color);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_L_Color, value);
            }
        }

        /// <summary>
        /// Boolean flags are stored as integers. The getter turns any nonzero value into true via
        /// Convert.ToBoolean, and the setter sends Convert.ToInt32(value), so true goes out as 1
        /// and false as 0. A stored 5 therefore reads back as true, and setting that true again
        /// writes 1.
        /// </summary>
        public bool Comb
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsComb));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsComb, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Same integer round trip as Comb, on the commit-on-change ID.
        /// </summary>
        public bool CommitOnChange
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_CommitOnChange));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_CommitOnChange, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// The setter writes only the default-value ID and makes no call for Value, so the two are
        /// read and written independently here.
        /// </summary>
        public string DefaultValue
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_defaultValue);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_defaultValue, value);
            }
        }

        /// <summary>
        /// Passed as a plain string, with nothing in this class trimming or limiting its length.
        /// </summary>
        public string Description
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_Description);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_Description, value);
            }
        }

        /// <summary>
        /// Float value, sent unchanged. This class does not apply the offset to Left or Top itself.
        /// </summary>
        public float DisplayOffset
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_DisplayOffset);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_DisplayOffset, value);
            }
        }

        /// <summary>
        /// DoNotScroll and DoNotSpellCheck are independent integer-backed flags. Setting one makes
        /// no call for the other.
        /// </summary>
        public bool DoNotScroll
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_DoNotScroll));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_DoNotScroll, System.Convert.ToInt32(value));
            }
        }

        public bool DoNotSpellCheck
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_DoNotSpellCheck));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_DoNotSpellCheck, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Editable-combo flag, stored under its own ID. Like every bool here, it makes the round
        /// trip through the long accessors as 0 or 1.
        /// </summary>
        public bool EditCombo
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_EditCombo));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_EditCombo, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// A plain string with no check on this side against the field's Type or FieldType.
        /// </summary>
        public string ExportValue
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_ExportValue);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_ExportValue, value);
            }
        }

        /// <summary>
        /// A string under the S_FieldType ID, distinct from the int Type property under L_Type. The
        /// two are read and written independently and are not kept in step by this class.
        /// </summary>
        public string FieldType
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_FieldType);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_FieldType, value);
            }
        }

        /// <summary>
        /// Integer-backed flag. Reading it converts any nonzero stored value to true.
        /// </summary>
        public bool FileSelect
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsFileSelect));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsFileSelect, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Raw int sent and returned as-is. The bool properties in this class use their own IDs
        /// rather than masking bits out of this value.
        /// </summary>
        public int Flags
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_Flags);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_Flags, value);
            }
        }

        /// <summary>
        /// Font name string, sent without any check that the font exists.
        /// </summary>
        public string FontName
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_FontName);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_FontName, value);
            }
        }

        /// <summary>
        /// Float, so fractional sizes such as 10.5 pass through unchanged.
        /// </summary>
        public float FontSize
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_FontSize);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_FontSize, value);
            }
        }

        /// <summary>
        /// Separate from KeyDownFormat. Each has its own ID, and setting one leaves the other
        /// untouched on this side.
        /// </summary>
        public string FormatString
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_FormatString);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_FormatString, value);
            }
        }

        /// <summary>
        /// Float value under its own ID. Together with Width, Left, Top and Bottom it is only
        /// passed through.
        /// </summary>
        public float Height
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Height);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Height, value);
            }
        }

        /// <summary>
        /// Hidden, NoView, NoZoom, NoRotate and Printable are each separate integer flags. Setting
        /// one never changes another from this class.
        /// </summary>
        public bool Hidden
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsHidden));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsHidden, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Stored under the S_JavaScript ID, which is a different slot from ActionScript,
        /// ValidationScript and the six indexed event scripts.
        /// </summary>
        public string JavaScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_JavaScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_JavaScript, value);
            }
        }

        public string KeyDownFormat
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_KeyDownFormat);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_KeyDownFormat, value);
            }
        }

        public float Left
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Left);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Left, value);
            }
        }

        /// <summary>
        /// ListMultiSelect and ListSort are separate flags, written as 0 or 1 through the long
        /// accessors.
        /// </summary>
        public bool ListMultiSelect
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_ListMultiSelect));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_ListMultiSelect, System.Convert.ToInt32(value));
            }
        }

        public bool ListSort
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_ListSort));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_ListSort, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Locked and ReadOnly use different IDs, so each must be set on its own.
        /// </summary>
        public bool Locked
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsLocked));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsLocked, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Short-typed, so a limit above 32767 cannot be expressed through this property.
        /// </summary>
        public short MaxLength
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_MaxLength);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_MaxLength, value);
            }
        }

        /// <summary>
        /// Slot 0 of the additional-actions script ID. The six event script properties share that
        /// one ID and differ only by the index passed to the indexed string accessors.
        /// </summary>
        public string MouseDownScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, 0, APTK_prop_FI_S_L_AAScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, 0, APTK_prop_FI_S_L_AAScript, value);
            }
        }
        
        /// <summary>
        /// Slot 2 of the shared additional-actions script ID.
        /// </summary>
        public string MouseEntryScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, 2, APTK_prop_FI_S_L_AAScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, 2, APTK_prop_FI_S_L_AAScript, value);
            }
        }

        /// <summary>
        /// Slot 3 of the shared additional-actions script ID.
        /// </summary>
        public string MouseExitScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, 3, APTK_prop_FI_S_L_AAScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, 3, APTK_prop_FI_S_L_AAScript, value);
            }
        }

        /// <summary>
        /// Slot 1. The properties are declared in name order, not in slot order.
        /// </summary>
        public string MouseUpScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, 1, APTK_prop_FI_S_L_AAScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, 1, APTK_prop_FI_S_L_AAScript, value);
            }
        }

        /// <summary>
        /// Integer-backed flag. It shares no storage with Password, FileSelect or Comb.
        /// </summary>
        public bool Multiline
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsMultiline));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsMultiline, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// The setter passes the new name straight on. This class keeps no copy, so Name always
        /// reflects the toolkit's current value.
        /// </summary>
        public string Name
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_Name);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_Name, value);
            }
        }

        public bool NoRotate
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoRotate));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoRotate, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// NoToggleOnOff and RadiosInUnison are separate integer-backed flags.
        /// </summary>
        public bool NoToggleOnOff
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoToggleOnOff));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoToggleOnOff, System.Convert.ToInt32(value));
            }
        }

        public bool NoView
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoView));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoView, System.Convert.ToInt32(value));
            }
        }

        public bool NoZoom
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoZoom));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_NoZoom, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Slot 5 of the shared additional-actions script ID.
        /// </summary>
        public string OnBlurScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, 5, APTK_prop_FI_S_L_AAScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, 5, APTK_prop_FI_S_L_AAScript, value);
            }
        }

        /// <summary>
        /// Slot 4 of the shared additional-actions script ID.
        /// </summary>
        public string OnFocusScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, 4, APTK_prop_FI_S_L_AAScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, 4, APTK_prop_FI_S_L_AAScript, value);
            }
        }

        /// <summary>
        /// Plain int through the long accessors, with no range check on this side.
        /// </summary>
        public int PageNumber
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_PageNumber);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_PageNumber, value);
            }
        }

        /// <summary>
        /// Integer-backed flag under its own ID. Reading it converts a nonzero value to true.
        /// </summary>
        public bool Password
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsPassword));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsPassword, System.Convert.ToInt32(value));
            }
        }

        public bool Printable
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsPrintable));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsPrintable, System.Convert.ToInt32(value));
            }
        }

        public bool RadiosInUnison
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_RadiosInUnison));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_RadiosInUnison, System.Convert.ToInt32(value));
            }
        }

        public bool ReadOnly
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsReadOnly));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_IsReadOnly, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Integer-backed flag, written as 1 for true and 0 for false.
        /// </summary>
        public bool Required
        {
            get
            {
                return System.Convert.ToBoolean(ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_Required));
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_Required, System.Convert.ToInt32(value));
            }
        }

        /// <summary>
        /// Short-typed. Any value, including negatives or values over 360, is passed through
        /// without normalizing.
        /// </summary>
        public short Rotation
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_Rotation);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_I_Rotation, value);
            }
        }

        /// <summary>
        /// Float under its own ID. It is not adjusted when Height or Bottom changes on this side.
        /// </summary>
        public float Top
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Top);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Top, value);
            }

        }

        /// <summary>
        /// Plain int under the L_Type ID. This class does not translate it to or from FieldType.
        /// </summary>
        public int Type
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_Type);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_Type, value);
            }
        }

        /// <summary>
        /// A string under its own ID, set independently of FormatString, KeyDownFormat and the
        /// event scripts.
        /// </summary>
        public string ValidationScript
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_ValidationScript);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_ValidationScript, value);
            }
        }

        /// <summary>
        /// Each read calls the toolkit again, so the result can differ from what was last set here
        /// if the toolkit changes it in between.
        /// </summary>
        public string Value
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_Value);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_FieldInfoPointer, APTK_prop_FI_S_Value, value);
            }
        }

        /// <summary>
        /// Read-only: there is no setter, so only the toolkit side changes what this returns.
        /// </summary>
        public string OriginalValue
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_S_OriginalValue);
            }
        }

        /// <summary>
        /// Float under its own ID, passed through like Height.
        /// </summary>
        public float Width
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Width);
            }
            set
            {
                ToolkitWrapper.APTK_SetPropertyFloat(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_F_Width, value);
            }

        }

        /// <summary>
        /// A property despite its name. It reads only index 0 of the list display ID, which gives
        /// the first entry's display text without building the ListItems collection.
        /// </summary>
        public string GetFirstDisplayName
        {
            get
            {
                return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, 0, APTK_prop_FI_S_L_ListDisplay);
            }
        }

        /// <summary>
        /// Builds the field's list entries on first use and returns the same collection on every
        /// later call.
        /// </summary>
        public ListItems ListItems()
        {
            // Only the first call enters this block. Later calls return the cached object without
            // reading the count again, even if the toolkit's list has changed since.
            if (m_ListItems == null)
            {
                m_ListItems = new ListItems();
                // The collection receives the same two handles as this field before any items are
                // added.
                m_ListItems.InternalUseOnly(m_Toolkit, m_FieldInfoPointer);
                // The count is read once from the toolkit. A count of 0 or less skips the loop,
                // and an empty collection is still cached.
                int count = ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_ListCount);
                for (int index = 0; index < count; index++)
                {
                    // Each item holds only the handles and its index. For a count of 3, the items
                    // get indexes 0, 1 and 2.
                    ListItem listitem = new ListItem();
                    listitem.InternalUseOnly(m_Toolkit, m_FieldInfoPointer);
                    listitem.InternalIndex = index;
                    // InternalAdd is called in ascending index order, once per item.
                    m_ListItems.InternalAdd(listitem);
                }
            }

            // Returns the collection built on the first call, with the handles current at that
            // time.
            return m_ListItems;
        }
    }
}
