/*
 * Wraps a toolkit reached through ToolkitWrapper so that barcode, Flash, form-list and text-to-PDF
 * settings can be set from C#. Each class holds integer handles returned by or passed to the
 * toolkit, and every property setter forwards its value at once under a string key or a numeric
 * property ID. Nothing is cached locally except in the dictionary collections. BarCode and Flash
 * create their own XML object in the constructor, and AsString returns what has been written so
 * far. ListItems, ListItem and Text2PDF receive their handles through InternalUseOnly, which must
 * run before any property or lookup is used.
 */
using System;
using System.Collections;

namespace AlnoNo
{
	/// <summary>
	/// The BarCode object allows you to specify all the properties relating to a barcode, and then have these are used to create a barcode with the Toolkit's "ImportBarCode" methods.
	/// <p>You can also return the barcode as an XML string</p>
	/// </summary>
	public class BarCode
	{	
		/// <summary>
		/// Handle of the XML object created in the constructor. Every setter, the three font
		/// methods and AsString pass it back to the toolkit. It is never reassigned after
		/// construction.
		/// </summary>
		internal int m_BarCode;

		////////////////////////////////////////////////////////////////////
		public BarCode()
		{
			// Creates a new XML object with the tag "aptk:bc". Every key written by this class
			// starts with that tag followed by a colon, so changing the tag here means changing
			// every key below.
			m_BarCode = ToolkitWrapper.APTK_GetNewXMLObject(false, "aptk:bc");
		}
		////////////////////////////////////////////////////////////////////
		public bool  AutoLabelSize
		{
			set
			{
				// All BarCode properties are write-only, so values can only be read back as XML
				// through AsString. Booleans are sent as the long 1 or 0. The empty final argument
				// is the form used for a key's own value, while the font methods pass names such
				// as "size" in that position.
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:AutoLabelSize",(value == true) ? 1 : 0,"");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string BackColor
		{
			set
			{
				// Colour strings are passed through unchanged; no format is checked on this side.
				ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:BackColor", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int BarHeight
		{
			set
			{
				// Integer properties such as this one go through the Long variant, so the full int
				// range reaches the toolkit without conversion.
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:BarHeight", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int BarWidthReduction
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:BarWidthReduction", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool BearerBars
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:BearerBars", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string BorderColor
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:BorderColor", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int BorderStyle
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:BorderStyle", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int BorderWidth
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:BorderWidth", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool Code25OptionalCheckDigit
		{
			set
			{
				// Every check-digit and on/off flag uses the same 1/0 mapping. Setting false
				// writes an explicit 0 rather than removing the key.
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Code25OptionalCheckDigit", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool Code39OptionalCheckDigit
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Code39OptionalCheckDigit", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool Code39StartStopChars
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Code39StartStopChars", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string Comment
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:Comment", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int CommentAlignment
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentAlignment", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int CommentMarginBottom
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentMarginBottom", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int CommentMarginLeft
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentMarginLeft", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int CommentMarginRight
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentMarginRight", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int CommentMarginTop
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentMarginTop", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool CommentOnTop
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentOnTop", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int DataMatrixModuleSize
		{
			set
			{
				// Numeric settings such as this are forwarded unvalidated; any range checking is
				// left to the toolkit.
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:DataMatrixModuleSize", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int DataMatrixTargetSizeID
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:DataMatrixTargetSizeID", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string ForeColor
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:ForeColor", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool I2of5OptionalCheckDigit
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:I2of5OptionalCheckDigit", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int LabelHeight
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:LabelHeight", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int LabelWidth
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:LabelWidth", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int MaxicodeClass
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:MaxicodeClass", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int MaxicodeCountryCode
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:MaxicodeCountryCode", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public short MaxicodeMode
		{
			set
			{
				// MaxicodeMode is declared short and uses the Short setter, unlike most integer
				// properties here, so the value sent is limited to the short range.
				ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:MaxicodeMode", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string MaxicodeZipCode
		{
			set
			{
				// The zip code is sent as a string, not a number, so leading zeros are kept.
				ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:MaxicodeZipCode", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int Measurement
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Measurement", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int NarrowBarWidth
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:NarrowBarWidth", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public double NarrowToWideRatio
		{
			set
			{
				// Ratios go through the Double setter and keep their fractional part, for example
				// 2.5.
				ToolkitWrapper.APTK_SetXMLPropertyDouble(m_BarCode, false, "aptk:bc:NarrowToWideRatio", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public double PDFAspectRatio
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyDouble(m_BarCode, false, "aptk:bc:PDFAspectRatio", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int PDFMaxCols
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:PDFMaxCols", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int PDFMaxRows
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:PDFMaxRows", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int PDFModuleHeight
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:PDFModuleHeight", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int PDFModuleWidth
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:PDFModuleWidth", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int PDFPctOverhead
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:PDFPctOverhead", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public short PDFSecurityLevel
		{
			set
			{
				// PDFSecurityLevel, like MaxicodeMode, is a short and uses the Short setter.
				ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:PDFSecurityLevel", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool PDFTruncatedSymbol
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:PDFTruncatedSymbol", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool QuietZones
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:QuietZones", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int RasterImageResolution
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:RasterImageResolution", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int Rotation
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Rotation", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool ShowCheckDigit
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:ShowCheckDigit", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool ShowComment
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:ShowComment", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool ShowHRComment
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:ShowHRComment", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool ShowHRText
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:ShowHRText", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int SymbolMarginBottom
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:SymbolMarginBottom", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int SymbolMarginLeft
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:SymbolMarginLeft", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int SymbolMarginRight
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:SymbolMarginRight", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int SymbolMarginTop
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:SymbolMarginTop", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int Symbology
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Symbology", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public int TextAlignment
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:TextAlignment", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool TextOnTop
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:TextOnTop", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public bool UccEanOptionalCheckDigit
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:UccEanOptionalCheckDigit", (value == true) ? 1 : 0, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string Value
		{
			set
			{
				// The barcode's data is written under the key "Message", not "Value". Anyone
				// searching the XML for this value must look for "aptk:bc:Message".
				ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:Message", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public double ZoomRatio
		{
			set
			{
				// ZoomRatio is a double written through the Double setter, like NarrowToWideRatio
				// and PDFAspectRatio.
				ToolkitWrapper.APTK_SetXMLPropertyDouble(m_BarCode, false, "aptk:bc:ZoomRatio", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string AsString()
		{
			// Returns the toolkit's string form of the XML object, holding whatever keys have been
			// set since construction. Keys that were never set are not forced into it by this
			// class.
			return ToolkitWrapper.APTK_XMLAsString(m_BarCode);
		}
		
		/// <summary>
		/// Sets the values of the comment font for the barcode       
		/// </summary>  
		////////////////////////////////////////////////////////////////////
		public void CommentFont(string fontName, short fontSize, bool bold, bool italic, bool underline, bool strikethru, short charset)
		{
			// Writes seven values under the single key "aptk:bc:CommentFont". The font name goes
			// to the key itself, and size, bold, italic, underline, strikethru and charset go to
			// named sub-values. The booleans become 1 or 0, and size and charset use the Short
			// setter.
			ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:CommentFont", fontName, "");
			ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:CommentFont", fontSize, "size");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentFont", (bold == true) ? 1 : 0, "bold");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentFont", (italic == true) ? 1 : 0, "italic");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentFont", (underline == true) ? 1 : 0, "underline");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:CommentFont", (strikethru == true) ? 1 : 0, "strikethru");
			ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:CommentFont", charset, "charset");
		}
		
		/// <summary>
		/// Sets the values of the font for the barcode       
		/// </summary> 		
		////////////////////////////////////////////////////////////////////
		public void Font(string fontName, short fontSize, bool bold, bool italic, bool underline, bool strikethru, short charset)
		{
			// Same pattern as CommentFont but under the key "aptk:bc:Font". Calling it again
			// overwrites each of the seven values with the new arguments.
			ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:Font", fontName, "");
			ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:Font", fontSize, "size");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Font", (bold == true) ? 1 : 0, "bold");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Font", (italic == true) ? 1 : 0, "italic");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Font", (underline == true) ? 1 : 0, "underline");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:Font", (strikethru == true) ? 1 : 0, "strikethru");
			ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:Font", charset, "charset");
		}
		
		/// <summary>
		/// Sets the values of the reference font for the barcode       
		/// </summary> 		
		////////////////////////////////////////////////////////////////////
		public void RefFont(string fontName, short fontSize, bool bold, bool italic, bool underline, bool strikethru, short charset)
		{
			// Same seven-value pattern under the key "aptk:bc:RefFont".
			ToolkitWrapper.APTK_SetXMLPropertyString(m_BarCode, false, "aptk:bc:RefFont", fontName, "");
			ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:RefFont", fontSize, "size");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:RefFont", (bold == true) ? 1 : 0, "bold");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:RefFont", (italic == true) ? 1 : 0, "italic");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:RefFont", (underline == true) ? 1 : 0, "underline");
			ToolkitWrapper.APTK_SetXMLPropertyLong(m_BarCode, false, "aptk:bc:RefFont", (strikethru == true) ? 1 : 0, "strikethru");
			ToolkitWrapper.APTK_SetXMLPropertyShort(m_BarCode, false, "aptk:bc:RefFont", charset, "charset");
		}
	}
	/// <summary>
	/// Object used for setting the properties for a Flash annotation created by the Toolkit Create methods.
	/// </summary>
	public class Flash
	{
		/// <summary>
		/// Handle of the XML object created in the Flash constructor. Every setter and AsString use
		/// it.
		/// </summary>
		internal int m_Flash;

		////////////////////////////////////////////////////////////////////
		public Flash()
		{
			// Uses the tag "aptk:flash". Flash keys are lower case after the prefix, unlike the
			// BarCode keys.
			m_Flash =  ToolkitWrapper.APTK_GetNewXMLObject(false, "aptk:flash");
		}
		////////////////////////////////////////////////////////////////////
		public string	Description
		{
			set
			{
				// Flash properties are write-only like those of BarCode. The empty final argument
				// targets the key's own value.
				ToolkitWrapper.APTK_SetXMLPropertyString(m_Flash, false, "aptk:flash:description", value, "");
			}
			
		}
		////////////////////////////////////////////////////////////////////
		public string	FileName
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyString(m_Flash, false, "aptk:flash:filename", value, "");
			}
		}
		////////////////////////////////////////////////////////////////////
		public int	Flags
		{
			set
			{
				// Flags is forwarded as a plain int; the bits are not interpreted here.
				ToolkitWrapper.APTK_SetXMLPropertyLong(m_Flash, false, "aptk:flash:flags", value, "");
			}
		}
		////////////////////////////////////////////////////////////////////
		public float	Loop
		{
			set
			{
				// Loop is the only property in this file sent through the Float setter.
				ToolkitWrapper.APTK_SetXMLPropertyFloat(m_Flash, false, "aptk:flash:loop", value, "");
			}
		}
		////////////////////////////////////////////////////////////////////
		public string	PlayCommand
		{
			set
			{
				ToolkitWrapper.APTK_SetXMLPropertyString(m_Flash, false, "aptk:flash:playcommand", value, "");
			}
		}
		////////////////////////////////////////////////////////////////////
		public string	RenditionFlags
		{
			set
			{
				// RenditionFlags is sent as a string, unlike Flags, which is an int.
				ToolkitWrapper.APTK_SetXMLPropertyString(m_Flash, false, "aptk:flash:renditionflags", value, "");
			}
		}
		////////////////////////////////////////////////////////////////////
		public string AsString()
		{
			// Returns the toolkit's XML string for the Flash settings written so far.
			return ToolkitWrapper.APTK_XMLAsString(m_Flash);
		}
	}
	/// <summary>
	/// A collection of FieldInfo objects (when multiple fields share the same name.)
	/// </summary>
	public class FieldInstances : DictionaryBase
	{
		////////////////////////////////////////////////////////////////////
		public FieldInfo Item(int Instance)
		{
			// Scans every entry and compares key and argument as strings, so the cost grows with
			// the number of entries. Keys stored by InternalAdd are boxed ints, so key 3 matches
			// Instance 3 through "3" == "3".
			foreach (DictionaryEntry de in this)
			{
				if (de.Key.ToString() == Instance.ToString())
				{
					return (FieldInfo)de.Value;
				}
			}
			// Returns null when no entry has that instance number; callers must check before use.
			return null;
		}
		////////////////////////////////////////////////////////////////////
		public void InternalAdd(int Instance, FieldInfo tvalue)
		{
			// DictionaryBase stores entries in a Hashtable, so adding an instance number that is
			// already present throws ArgumentException.
			Dictionary.Add(Instance, tvalue);
		}
		
	}
	/// <summary>
	/// A collection of FieldInstances objects (when there are multiple fields with the same name.)
	/// </summary>
	public class InputFields : DictionaryBase
	{
		////////////////////////////////////////////////////////////////////
		public FieldInstances Item(string FieldName)
		{
			// Linear scan with an exact, case-sensitive string comparison of the field name
			// against each key.
			foreach (DictionaryEntry de in this)
			{
				if (de.Key.ToString() == FieldName)
				{
					return (FieldInstances)de.Value;
				}
			}
			// Returns null when the name is absent, rather than throwing.
			return null;
		}
		////////////////////////////////////////////////////////////////////
		public void InternalAdd(string FieldName, FieldInstances tvalue)
		{
			// A duplicate field name throws ArgumentException, and a null name throws
			// ArgumentNullException, both from the underlying Hashtable.
			Dictionary.Add(FieldName, tvalue);
		}
	}
	/// <summary>
	/// A collection of ListItem objects
	/// </summary>
	public class ListItems : DictionaryBase
	{
		////////////////////////////////////////////////////////////////////
		internal int m_FieldInfoPointer;
		/// <summary>
		/// Toolkit handle and field handle set by InternalUseOnly. Item and AddNew pass both to
		/// every toolkit call, so they must be set first.
		/// </summary>
		internal int m_Toolkit;

		////////////////////////////////////////////////////////////////////
		const int	APTK_prop_FI_S_L_ListDisplay		= 2062;
		const int	APTK_prop_FI_S_L_ListExport			= 2063;
		const int	APTK_prop_FI_L_ListItemDelete		= 2064;
		const int	APTK_prop_TK_VD_S_S_I_AddList		= 2065;
		const int	APTK_prop_FI_L_ListCount			= 2066;

		////////////////////////////////////////////////////////////////////
		internal void InternalUseOnly(int m_TKPtr, int m_FIOPtr)
		{
			// Binds this collection to a toolkit and a field. Nothing is read from the toolkit at
			// this point.
			m_Toolkit = m_TKPtr;
			m_FieldInfoPointer = m_FIOPtr;
		}
		////////////////////////////////////////////////////////////////////
		internal void InternalAdd(ListItem x)
		{
			// Stores only the display-to-export string pair in the local dictionary. Both strings
			// are read from the toolkit through the ListItem's current InternalIndex, so the index
			// and handles must be set before calling.
			Dictionary.Add(x.DisplayItem, x.ExportValue);
		}
		////////////////////////////////////////////////////////////////////
		internal void InternalRemove(ListItem x)
		{
			// Removes only the local entry, keyed by the display text read from the toolkit; this
			// call does not touch the toolkit's list.
			Dictionary.Remove(x.DisplayItem);
		}
		///<summary>
		///Returns a ListItem object.
		///</summary>
		////////////////////////////////////////////////////////////////////
		public ListItem Item(string key)
		{
			// Searches the toolkit's list rather than the local dictionary. It builds one ListItem
			// bound to the same handles and moves its InternalIndex from 0 to count minus 1,
			// reading DisplayItem at each step.
			ListItem r = new ListItem();
			r.InternalUseOnly(m_Toolkit, m_FieldInfoPointer);
			// Count is read once before the loop. For example, with 3 entries and the key matching
			// the second one, the loop stops with InternalIndex 1 and that object is returned.
			int count = ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_ListCount);
			for (r.InternalIndex = 0; r.InternalIndex < count; r.InternalIndex++)
			{
				if (r.DisplayItem == key)
				{
					// The first match wins, so if two entries share a display text, the one with
					// the lower index is returned.
					return r;
				}
			}
			// Returns null when no display text equals the key, including when the list is empty
			// and the loop never runs.
			return null;
		}
		//////////////////////////////////////////////////////////////////////////
		internal void SetPropertyTwoStrings(int	propType, string stringValue1, string stringValue2)
		{
			// Sends the property ID and both strings through the VDSSI call with a final 0. The
			// return value is discarded, so failure is not reported to the caller.
			ToolkitWrapper.APTK_GetPropertyVDSSI(m_Toolkit, false, m_FieldInfoPointer, propType, stringValue1, stringValue2, 0);

		}
		
		//////////////////////////////////////////////////////////////////////////
		///<summary>
		///Adds a new ListItem to the end of the ListItems list.
		///Please note: For variable list combos and list boxes, set either DisplayItem or ExportValue to the empty string 
		///to allow the two strings to match automatically, save out and re-read in the content.
		///</summary>
		public void AddNew(string DisplayItem, string ExportValue)
		{
			int	ItemNumber;
			// The count before the add is the zero-based index the new entry will take. For
			// example, with 2 existing items the new item lands at index 2.
			ItemNumber = ToolkitWrapper.APTK_GetPropertyLong(m_Toolkit, m_FieldInfoPointer, APTK_prop_FI_L_ListCount);
			// An empty ExportValue makes the toolkit receive the display text for both strings. A
			// null ExportValue throws NullReferenceException here, before anything is sent.
			if (ExportValue.Length == 0)
				SetPropertyTwoStrings(APTK_prop_TK_VD_S_S_I_AddList, DisplayItem, DisplayItem);
			else
				SetPropertyTwoStrings(APTK_prop_TK_VD_S_S_I_AddList, DisplayItem, ExportValue);
			ListItem tempListItem = new ListItem();
			tempListItem.InternalUseOnly(m_Toolkit, m_FieldInfoPointer);
			tempListItem.InternalIndex = ItemNumber;
			// The local dictionary keeps the ExportValue exactly as passed, even when it is empty.
			// If DisplayItem is already a key, this throws after the toolkit has already received
			// the new entry.
			Dictionary.Add(DisplayItem, ExportValue);
		}
	}
	/// <summary>
	/// A single DisplayItem - ExportValue pair from a list of values seen in form fields that support a list of text items.
	/// </summary>
	public class ListItem
	{
		////////////////////////////////////////////////////////////////////
		internal int	m_FieldInfoPointer;
		/// <summary>
		/// Toolkit and field handles, set by InternalUseOnly; the getters and setters need both.
		/// </summary>
		internal int	m_Toolkit;
		/// <summary>
		/// Zero-based position of this entry in the field's list. Every get and set addresses the
		/// toolkit at this index, so changing it makes the same object refer to another entry.
		/// </summary>
		public int InternalIndex;

		////////////////////////////////////////////////////////////////////
		const int	APTK_prop_FI_S_L_ListDisplay		= 2062;
		const int	APTK_prop_FI_S_L_ListExport			= 2063;
		const int	APTK_prop_FI_L_ListItemDelete		= 2064;
		const int	APTK_prop_TK_VD_S_S_I_AddList		= 2065;
		const int	APTK_prop_FI_L_ListCount			= 2066;

		////////////////////////////////////////////////////////////////////
		public void InternalUseOnly(int m_TKPtr, int m_FIOPtr)
		{
			// Public, unlike the ListItems version, so code outside the assembly can bind a
			// ListItem to raw handles.
			m_Toolkit = m_TKPtr;
			m_FieldInfoPointer = m_FIOPtr;
		}
		///<summary>
		///The DisplayItem property is the text displayed in the dropdown menu (or list box) for this list item.
		///</summary>
		////////////////////////////////////////////////////////////////////
		public string DisplayItem
		{
			get
			{
				// Each read is a fresh toolkit call at the current index; nothing is cached.
				return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, InternalIndex, APTK_prop_FI_S_L_ListDisplay);
			}
			set 
			{
				// Writes the display text in place at the current index. The local ListItems
				// dictionary is not updated, so its keys can differ from the toolkit afterwards.
				ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, InternalIndex, APTK_prop_FI_S_L_ListDisplay, value);
			}
		}
		/// <summary>
		/// The ExportValue property is the value exported by this list item.
		/// </summary>
		////////////////////////////////////////////////////////////////////
		public string ExportValue
		{
			get
			{
				// Reads the export value at the current index, through property ID 2063.
				return ToolkitWrapper.APTK_GetPropertyString_Indexed(m_Toolkit, m_FieldInfoPointer, InternalIndex, APTK_prop_FI_S_L_ListExport);
			}
			set
			{
				// Writes the export value at the current index; as with DisplayItem, no local
				// collection is updated.
				ToolkitWrapper.APTK_SetPropertyString_Indexed(m_Toolkit, false, m_FieldInfoPointer, InternalIndex, APTK_prop_FI_S_L_ListExport, value);
			}
		}
	}
	/// <summary>
	/// 	Text to PDF conversion tool <br />
	/// </summary>
	public class Text2PDF
	{
		/// <summary>
		/// Text-to-PDF property IDs are offsets from 1001. For example, TabNumSpaces is 1001 + 19 =
		/// 1020. Inserting a new ID in the middle would shift every later one.
		/// </summary>
		private const  int	APTK_prop_T2P_First = 1001;
		private const  int	APTK_prop_T2P_S_InputStream = (APTK_prop_T2P_First + 0);
		private const  int	APTK_prop_T2P_S_InputFile = (APTK_prop_T2P_First + 1);
		private const  int	APTK_prop_T2P_S_InfoString = (APTK_prop_T2P_First + 2);
		private const  int	APTK_prop_T2P_D_FontSize = (APTK_prop_T2P_First + 3);
		private const  int	APTK_prop_T2P_S_FontName = (APTK_prop_T2P_First + 4);
		private const  int	APTK_prop_T2P_D_SpaceWidth = (APTK_prop_T2P_First + 5);
		private const  int	APTK_prop_T2P_D_LineSpacing = (APTK_prop_T2P_First + 6);
		private const  int	APTK_prop_T2P_L_DOSTranslation = (APTK_prop_T2P_First + 7);
		private const  int	APTK_prop_T2P_I_AnnotBoxStyle = (APTK_prop_T2P_First + 8);
		private const  int	APTK_prop_T2P_L_PageWidth = (APTK_prop_T2P_First + 9);
		private const  int	APTK_prop_T2P_L_PageHeight = (APTK_prop_T2P_First + 10);
		private const  int	APTK_prop_T2P_L_CompressContents = (APTK_prop_T2P_First + 11);
		private const  int	APTK_prop_T2P_L_PDFEncoding = (APTK_prop_T2P_First + 12);
		private const  int	APTK_prop_T2P_L_SetRGB = (APTK_prop_T2P_First + 13);
		private const  int	APTK_prop_T2P_S_OutputFile = (APTK_prop_T2P_First + 14);
		private const  int	APTK_prop_T2P_I_FixedLength = (APTK_prop_T2P_First + 15);
		private const  int	APTK_prop_T2P_L_WordWrap = (APTK_prop_T2P_First + 16);
		private const  int	APTK_prop_T2P_S_TitleString = (APTK_prop_T2P_First + 17);
		private const  int	APTK_prop_T2P_I_Border = (APTK_prop_T2P_First + 18);
		private const  int	APTK_prop_T2P_I_TabNumSpaces = (APTK_prop_T2P_First + 19);
		private const  int	APTK_prop_last = 5000;
	
        /// <summary>
        /// Handle of the converter settings and handle of the toolkit, both supplied by
        /// InternalUseOnly. Until it runs, both are 0 and every call passes 0.
        /// </summary>
        internal int m_T2PPointer;
		internal int m_Toolkit;
	
		public void InternalUseOnly(int m_TKPtr, int m_T2PPtr)
		{
			// Must be called before any setter or Convert, because each one uses these two
			// handles.
			m_Toolkit = m_TKPtr;
			m_T2PPointer = m_T2PPtr;		
		}
	
		/// <summary>
		///  Input stream to convert. <br />
		///  
		/// </summary>
		public string InputStream
		{
			set
			{
				// String properties pass false as the second argument, as the other string setters
				// in this file do. Every Text2PDF property is write-only.
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_T2PPointer, APTK_prop_T2P_S_InputStream, value);
			}

		}
		/// <summary>
		///  Input file to convert. <br />
		///  
		/// </summary>
		public string InputFile
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_T2PPointer, APTK_prop_T2P_S_InputFile, value);
			}

		}
		/// <summary>
		///  Font size. <br />
		/// Default: 12
		/// </summary>
		public double FontSize
		{
			set
			{
				// Double properties go through APTK_SetPropertyDouble, which takes no flag
				// argument, unlike the string setter.
				ToolkitWrapper.APTK_SetPropertyDouble(m_Toolkit, m_T2PPointer, APTK_prop_T2P_D_FontSize, value);
			}

		}
		/// <summary>
		///  Font name. <br />
		/// Default: Courier
		/// </summary>
		public string FontName
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_T2PPointer, APTK_prop_T2P_S_FontName, value);
			}

		}
		/// <summary>
		///  Space width. <br />
		/// Default: 0.5
		/// </summary>
		public double SpaceWidth
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyDouble(m_Toolkit, m_T2PPointer, APTK_prop_T2P_D_SpaceWidth, value);
			}

		}
		/// <summary>
		///  Line Spacing. <br />
		/// Default: 12
		/// </summary>
		public double LineSpacing
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyDouble(m_Toolkit, m_T2PPointer, APTK_prop_T2P_D_LineSpacing, value);
			}

		}
		/// <summary>
		///  DOS to Windows character translation. <br />
		/// Default: 0  DOS
		/// </summary>
		public int DOSTranslation
		{
			set
			{
				// DOSTranslation is sent as a plain int through the Long setter; the meaning of
				// each value is left to the toolkit.
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_T2PPointer, APTK_prop_T2P_L_DOSTranslation, value);
			}

		}
		/// <summary>
		///  Annotation Border Style. <br />
		/// Default: 0 (no border), valid range is 0-7
		/// </summary>
		public short AnnotBoxStyle
		{
			set
			{
				// Sent through the Short setter. The 0-7 range in the summary is not checked on
				// this side.
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_T2PPointer, APTK_prop_T2P_I_AnnotBoxStyle, value);
			}

		}
		/// <summary>
		///  PDF output page width. <br />
		/// Default: 612
		/// </summary>
		public int PageWidth
		{
			set
			{
				// Page sizes are plain ints; the defaults in the summaries, 612 and 792, are not
				// applied here.
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_T2PPointer, APTK_prop_T2P_L_PageWidth, value);
			}

		}
		/// <summary>
		///  PDF output page height. <br />
		/// Default: 792
		/// </summary>
		public int PageHeight
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_T2PPointer, APTK_prop_T2P_L_PageHeight, value);
			}

		}
		/// <summary>
		///  Compress output PDF file. <br />
		/// Default: on
		/// </summary>
		public int CompressContents
		{
			set
			{
				// CompressContents is an int, not a bool, so any integer value reaches the toolkit
				// unchanged.
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_T2PPointer, APTK_prop_T2P_L_CompressContents, value);
			}

		}
		/// <summary>
		///  Output PDF font encoding. <br />
		/// Default: 0, font encoding generated by Distiller, 1 = Adobe core14 built-in font encodings.
		/// </summary>
		public int PDFEncoding
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_T2PPointer, APTK_prop_T2P_L_PDFEncoding, value);
			}

		}
		/// <summary>
		///  Set PDF to device color RGB rather than device color gray. <br />
		/// Default: 0 (off)
		/// </summary>
		public int SetRGB
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_T2PPointer, APTK_prop_T2P_L_SetRGB, value);
			}

		}
		/// <summary>
		/// Output file name.
		/// </summary>
		public string OutputFile
		{
			set
			{
				// Only a setter exists, so the output path cannot be read back from this object.
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_T2PPointer, APTK_prop_T2P_S_OutputFile, value);
			}

		}
		/// <summary>
		///  Input lines are fixed length, 8 columns per tab. <br />
		/// Default: none. 
		/// </summary>
		public short FixedLength
		{
			set
			{
				// FixedLength, like Border, AnnotBoxStyle and TabNumSpaces, is a short and uses
				// the Short setter.
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_T2PPointer, APTK_prop_T2P_I_FixedLength, value);
			}

		}
		/// <summary>
		///  Word wrap long lines. <br />
		/// Default: 0 = off, 1 = on.
		/// </summary>
		public int WordWrap
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyLong(m_Toolkit, m_T2PPointer, APTK_prop_T2P_L_WordWrap, value);
			}

		}
		/// <summary>
		///  Title String. <br />
		/// 
		/// </summary>
		public string TitleString
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyString(m_Toolkit, false, m_T2PPointer, APTK_prop_T2P_S_TitleString, value);
			}

		}
		/// <summary>
		///  Draw PDF Border. <br />
		/// Default: 0 (off)
		/// </summary>
		public short Border
		{
			set
			{
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_T2PPointer, APTK_prop_T2P_I_Border, value);
			}

		}
		/// <summary>
		/// Determines how many spaces to use instead of a tab.
		/// </summary>
		public short TabNumSpaces
		{
			set
			{
				// The tab width is forwarded unvalidated, so zero or negative values reach the
				// toolkit as given.
				ToolkitWrapper.APTK_SetPropertyShort(m_Toolkit, m_T2PPointer, APTK_prop_T2P_I_TabNumSpaces, value);
			}

		}
					/// <summary>
			/// Converts a text file to PDF. <br />
			/// </summary>
		public int Convert()
		{
			// Runs the conversion with whatever properties have been set on this handle and
			// returns the toolkit's integer result unchanged. Properties set afterwards apply only
			// to a later Convert call.
			return ToolkitWrapper.APTK_t2p_Convert(m_Toolkit, m_T2PPointer);
		}
		}
}
