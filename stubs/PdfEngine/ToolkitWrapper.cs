// Stand-in for the native PDF toolkit engine that AlnoNo's ToolkitWrapper bridged to (the engine itself can't be had).
// The main operations (input/output files, form fields, CopyForm, MergeFile, NumPages, document info, output to
// memory) are handed to the PDFsharp package. Every other call is plain: it keeps what it is given by handle and
// property id (or XML name and attribute) so the getters read back what the setters wrote, and returns 0.
// An output file named "MEMORY" stays in memory only; the last closed output is what GetOutputFileMemory hands back.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Xml.Linq;
using PdfSharp.Pdf;
using PdfSharp.Pdf.Advanced;
using PdfSharp.Pdf.IO;

namespace AlnoNo {
	internal static class ToolkitWrapper {
		class Tk {
			public PdfDocument In, Out;
			public string OutName;
			public byte[] Mem;
			public Dictionary<string, string> Custom = new Dictionary<string, string>();
		}
		static int last;
		static readonly ConcurrentDictionary<int, Tk> Toolkits = new ConcurrentDictionary<int, Tk>();
		static readonly ConcurrentDictionary<(int, int, int, int), object> Properties = new ConcurrentDictionary<(int, int, int, int), object>();
		static readonly ConcurrentDictionary<string, object[]> Calls = new ConcurrentDictionary<string, object[]>();
		static readonly ConcurrentDictionary<int, XElement> XmlObjects = new ConcurrentDictionary<int, XElement>();

		static void Store(int tk, int o, int p, object v, int i = 0) { Properties[(tk, o, p, i)] = v; }
		static V Stored<V>(int tk, int o, int p, int i = 0) {
			return Properties.TryGetValue((tk, o, p, i), out object v) ? (V)Convert.ChangeType(v, typeof(V), CultureInfo.InvariantCulture) : default(V);
		}
		static int RecordCall(int tk, string name, params object[] a) { Calls[tk + name] = a; return 0; }

		// ---- the PDF work, on PDFsharp
		static List<PdfDictionary> Fields(PdfDocument d) {
			var l = new List<PdfDictionary>();
			var a = d?.Internals.Catalog.Elements.GetDictionary("/AcroForm")?.Elements.GetArray("/Fields");
			for (int i = 0; a != null && i < a.Elements.Count; i++) l.Add(a.Elements.GetDictionary(i));
			return l;
		}
		static PdfDictionary Field(int tk, string name) { return Fields(Toolkits[tk].In).Find(f => f.Elements.GetString("/T") == name); }
		static string Str(PdfItem v) {
			if (v is PdfReference r) v = r.Value;
			return v is PdfName n ? n.Value.Substring(1) : v is PdfString s ? s.Value : v?.ToString() ?? "";
		}
		static void SetData(int tk, string name, string data) {
			var f = Field(tk, name);
			if (f == null) return;
			f.Elements.SetString("/V", data);
			Toolkits[tk].In.Internals.Catalog.Elements.GetDictionary("/AcroForm").Elements.SetBoolean("/NeedAppearances", true);
		}
		static short OpenIn(int tk, byte[] b) {
			try {
				string pw = Stored<string>(tk, -1, 3130, 1);
				Toolkits[tk].In = PdfReader.Open(new MemoryStream(b), string.IsNullOrEmpty(pw) ? Stored<string>(tk, -1, 3130) : pw, PdfDocumentOpenMode.Modify);
				Toolkits[tk].In.SecurityHandler.SetEncryptionToNoneAndResetPasswords();
				return 0;
			} catch (Exception) { Toolkits[tk].In = null; return -1; }
		}
		// Adds pages first..last (0 = from the first / to the last) of a PDF to the output; the first pages keep their form.
		static int AddPages(int tk, Func<byte[]> pdf, int first, int last) {
			var t = Toolkits[tk];
			if (t.OutName == null) return -1;
			try {
				var d = PdfReader.Open(new MemoryStream(pdf()), t.Out == null ? PdfDocumentOpenMode.Modify : PdfDocumentOpenMode.Import);
				int n = d.PageCount, a = first < 1 ? 1 : first, b = last < 1 || last > n ? n : last;
				if (a > b) return -1;
				if (t.Out == null) {
					for (int i = n; i > b; i--) d.Pages.RemoveAt(i - 1);
					for (int i = 1; i < a; i++) d.Pages.RemoveAt(0);
					t.Out = d;
				} else for (int i = a; i <= b; i++) t.Out.AddPage(d.Pages[i - 1]);
				return b - a + 1;
			} catch (Exception) { return -1; }
		}
		static byte[] Bytes(PdfDocument d) { var ms = new MemoryStream(); d.Save(ms, false); return ms.ToArray(); }
		static void CloseOut(int tk) {
			var t = Toolkits[tk];
			var d = t.Out;
			if (d != null) {
				string[] keys = { "/Title", "/Subject", "/Author", "/Keywords", "/Creator", "/Producer" };
				int[] ids = { 3079, 3078, 3070, 3073, 3072, 3076 };
				for (int i = 0; i < keys.Length; i++)
					if (Stored<string>(tk, -1, ids[i]) != null) d.Info.Elements.SetString(keys[i], Stored<string>(tk, -1, ids[i]));
				foreach (var kv in t.Custom) d.Info.Elements.SetString("/" + kv.Key, kv.Value);
				if (Stored<int>(tk, -1, 3007) != 0)
					foreach (var f in Fields(d)) f.Elements.SetInteger("/Ff", f.Elements.GetInteger("/Ff") | 1);
				t.Mem = Bytes(d);
				if (!t.OutName.Equals("MEMORY", StringComparison.OrdinalIgnoreCase)) File.WriteAllBytes(t.OutName, t.Mem);
			}
			t.Out = null;
			t.OutName = null;
		}
		static int FieldInfo(int tk, string name, short instance) {
			var f = Field(tk, name);
			if (f == null || instance < 0 || instance >= (f.Elements.GetArray("/Kids")?.Elements.Count ?? 1)) return 0;
			int h = ++last;
			Store(tk, h, 2022, name);
			Store(tk, h, 2067, Str(f.Elements["/V"]));
			Store(tk, h, 2069, Str(f.Elements["/V"]));
			var opt = f.Elements.GetArray("/Opt");
			int n = opt?.Elements.Count ?? 0;
			Store(tk, h, 2066, n);
			for (int i = 0; i < n; i++) {
				var pair = opt.Elements[i] is PdfReference r ? r.Value as PdfArray : opt.Elements[i] as PdfArray;
				Store(tk, h, 2063, Str(pair != null ? pair.Elements[0] : opt.Elements[i]), i);
				Store(tk, h, 2062, Str(pair != null ? pair.Elements[1] : opt.Elements[i]), i);
			}
			return h;
		}

		// ---- toolkit
		public static int APTK_Initialize() { int h = ++last; Toolkits[h] = new Tk(); return h; }
		public static void APTK_Destroy(int tk) { Toolkits.TryRemove(tk, out Tk t); }
		public static int APTK_GetFieldInfo(int tk, bool u, string name, short instance) { return FieldInfo(tk, name, instance); }
		public static string APTK_GetFormFieldName(int tk, short n) { var l = Fields(Toolkits[tk].In); return n >= 0 && n < l.Count ? l[n].Elements.GetString("/T") : ""; }
		public static string APTK_GetFormFieldData(int tk, short n) { var l = Fields(Toolkits[tk].In); return n >= 0 && n < l.Count ? Str(l[n].Elements["/V"]) : ""; }
		public static int APTK_CopyForm(int tk, int first, int last) { return Toolkits[tk].In == null ? -1 : AddPages(tk, () => Bytes(Toolkits[tk].In), first, last); }
		public static int APTK_MergeFile(int tk, bool u, string file, int first, int last) { return AddPages(tk, () => File.ReadAllBytes(file), first, last); }
		public static void APTK_SetInputMemory(int tk, IntPtr buf, int len) { var b = new byte[len]; Marshal.Copy(buf, b, 0, len); OpenIn(tk, b); }
		public static void APTK_SetImageMemory(int tk, int buf, int len) { RecordCall(tk, "SetImageMemory", buf, len); }
		public static IntPtr APTK_GetOutputFileMemory(int tk, out int len) {
			var m = Toolkits[tk].Mem;
			len = m?.Length ?? 0;
			if (m == null) return IntPtr.Zero;
			var p = Marshal.AllocHGlobal(len);
			Marshal.Copy(m, 0, p, len);
			return p;
		}
		public static void APTK_FreeMemory(int tk, IntPtr p) { Marshal.FreeHGlobal(p); }
		public static void APTK_SetInfo(int tk, bool u, string title, string subject, string author, string keywords) {
			Store(tk, -1, 3079, title); Store(tk, -1, 3078, subject); Store(tk, -1, 3070, author); Store(tk, -1, 3073, keywords);
		}
		public static void APTK_ParseDataStream(int tk, bool u, string data, string valueDelim, string fieldDelim, short flag) {
			foreach (var pair in data.Split(new[] { fieldDelim }, StringSplitOptions.RemoveEmptyEntries)) {
				var kv = pair.Split(new[] { valueDelim }, 2, StringSplitOptions.None);
				if (kv.Length == 2) SetData(tk, kv[0], kv[1]);
			}
		}
		public static string APTK_ToPDFDate(int tk, DateTime d) { return "D:" + d.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture); }
		public static DateTime APTK_FromPDFDate(int tk, bool u, string d) { return DateTime.ParseExact(d.Substring(2, 14), "yyyyMMddHHmmss", CultureInfo.InvariantCulture); }

		// ---- properties by handle and id; the few ids that are engine actions are done here
		public static int APTK_GetPropertyLong(int tk, int o, int p) { return Stored<int>(tk, o, p); }
		public static void APTK_SetPropertyLong(int tk, int o, int p, int v) { Store(tk, o, p, v); }
		public static short APTK_GetPropertyShort(int tk, int o, int p) { return o == -1 && p == 3049 ? (short)Fields(Toolkits[tk].In).Count : Stored<short>(tk, o, p); }
		public static void APTK_SetPropertyShort(int tk, int o, int p, short v) { Store(tk, o, p, v); }
		public static float APTK_GetPropertyFloat(int tk, int o, int p) { return Stored<float>(tk, o, p); }
		public static void APTK_SetPropertyFloat(int tk, int o, int p, float v) { Store(tk, o, p, v); }
		public static void APTK_SetPropertyDouble(int tk, int o, int p, double v) { Store(tk, o, p, v); }
		public static string APTK_GetPropertyString(int tk, int o, int p) { return Stored<string>(tk, o, p); }
		public static void APTK_SetPropertyString(int tk, bool u, int o, int p, string v) { Store(tk, o, p, v); }
		public static string APTK_GetPropertyString_Indexed(int tk, int o, int i, int p) { return Stored<string>(tk, o, p, i); }
		public static void APTK_SetPropertyString_Indexed(int tk, bool u, int o, int i, int p, string v) { Store(tk, o, p, v, i); }
		public static void APTK_SetPropertyVD(int tk, int o, int p) {
			if (p == 3030) Toolkits[tk].In = null;
			else if (p == 3031) CloseOut(tk);
			else RecordCall(tk, "VD" + p);
		}
		public static void APTK_GetPropertyVDS(int tk, bool u, int o, int p, string s) { Store(tk, o, p, s); }
		public static void APTK_GetPropertyVDSSI(int tk, bool u, int o, int p, string s1, string s2, short i) {
			if (p == 3131) SetData(tk, s1, s2);
			else if (p == 3134) Toolkits[tk].Custom[s1] = s2;
			else if (p == 2065) {
				int n = Stored<int>(tk, o, 2066);
				Store(tk, o, 2062, s1, n); Store(tk, o, 2063, s2, n); Store(tk, o, 2066, n + 1);
			} else { Store(tk, o, p, s1); Store(tk, o, p, s2, 1); Store(tk, o, p, i, 2); }
		}
		public static int APTK_GetPropertyLS(int tk, bool u, int o, int p, string s) {
			if (p == 3088) { CloseOut(tk); Toolkits[tk].OutName = s; return 0; }
			if (p == 3087) try { return PdfReader.Open(s, PdfDocumentOpenMode.Import).PageCount; } catch (Exception) { return -1; }
			Store(tk, o, p, s); return 0;
		}
		public static short APTK_GetPropertyIS(int tk, bool u, int o, int p, string s) {
			if (p == 3091) try { return OpenIn(tk, File.ReadAllBytes(s)); } catch (IOException) { return -1; }
			Store(tk, o, p, s); return 0;
		}
		public static string APTK_GetPropertySS(int tk, bool u, int o, int p, string s) {
			if (p == 3093) return Str(Field(tk, s)?.Elements["/V"]);
			if (p == 3092) return Toolkits[tk].In?.Info.Elements.GetString("/" + s) ?? "";
			Store(tk, o, p, s); return "";
		}
		public static int APTK_GetPropertyLSS(int tk, bool u, int o, int p, string s1, string s2) { return RecordCall(tk, "LSS" + p, s1, s2); }
		public static float APTK_GetPropertyFS(int tk, bool u, int o, int p, string s) { return RecordCall(tk, "FS" + p, s); }
		public static float APTK_GetPropertyFSL(int tk, bool u, int o, int p, string s, int l) { return RecordCall(tk, "FSL" + p, s, l); }
		public static short APTK_GetPropertyISF(int tk, bool u, int o, int p, string s, float f) { return (short)RecordCall(tk, "ISF" + p, s, f); }
		public static short APTK_GetPropertyISFL(int tk, bool u, int o, int p, string s, float f, int l) { return (short)RecordCall(tk, "ISFL" + p, s, f, l); }
		public static int APTK_GetPropertyLSFFFFL(int tk, bool u, int o, int p, string s, float x, float y, float w, float h, bool r) { return RecordCall(tk, "LSFFFFL" + p, s, x, y, w, h, r); }
		public static int APTK_GetPropertyLSFFFFLL(int tk, bool u, int o, int p, string s, float x, float y, float w, float h, bool r, int pg) { return RecordCall(tk, "LSFFFFLL" + p, s, x, y, w, h, r, pg); }
		public static void APTK_GetPropertyVDIIII(int tk, int o, int p, short a, short b, short c, short d) { RecordCall(tk, "VDIIII" + p, a, b, c, d); }
		public static void APTK_GetPropertyVDIIIIL(int tk, int o, int p, short a, short b, short c, short d, int pg) { RecordCall(tk, "VDIIIIL" + p, a, b, c, d, pg); }
		public static void APTK_GetPropertyVDIIIIIIIII(int tk, int o, int p, short a, short b, short c, short d, short e, short f, short g, short h, short i) { RecordCall(tk, "VDIIIIIIIII" + p, a, b, c, d, e, f, g, h, i); }

		// ---- XML objects (barcode, flash): values kept by name and attribute, given back as XML
		public static int APTK_GetNewXMLObject(bool u, string name) { int h = ++last; XmlObjects[h] = new XElement(name.Substring(name.LastIndexOf(':') + 1)); return h; }
		static void SetXml(int h, string name, object v, string attr) {
			var tag = name.Substring(name.LastIndexOf(':') + 1);
			var e = XmlObjects[h].Element(tag);
			if (e == null) XmlObjects[h].Add(e = new XElement(tag));
			if (attr == "") e.SetValue(v); else e.SetAttributeValue(attr, v);
		}
		public static void APTK_SetXMLPropertyLong(int h, bool u, string n, int v, string a) { SetXml(h, n, v, a); }
		public static void APTK_SetXMLPropertyShort(int h, bool u, string n, short v, string a) { SetXml(h, n, v, a); }
		public static void APTK_SetXMLPropertyDouble(int h, bool u, string n, double v, string a) { SetXml(h, n, v, a); }
		public static void APTK_SetXMLPropertyFloat(int h, bool u, string n, float v, string a) { SetXml(h, n, v, a); }
		public static void APTK_SetXMLPropertyString(int h, bool u, string n, string v, string a) { SetXml(h, n, v, a); }
		public static string APTK_XMLAsString(int h) { return XmlObjects[h].ToString(SaveOptions.DisableFormatting); }

		// ---- Text2PDF
		public static int APTK_Text2PDFObject(int tk) { return ++last; }
		public static int APTK_t2p_Convert(int tk, int t2p) { return RecordCall(tk, "t2p_Convert", t2p); }
		public static void APTK_DeleteText2PDFObject(int tk, int t2p) { RecordCall(tk, "DeleteText2PDFObject", t2p); }

		// ---- plain calls: drawing, headers, links, comments, signing, encryption, database merge, flash ...
		public static void APTK_AddComment(int tk, bool u, float l, float t, float w, float h, string c, string n, int nt, int f, int col, bool open, int pg, string user, string subj) { RecordCall(tk, "AddComment", l, t, w, h, c, n, nt, f, col, open, pg, user, subj); }
		public static void APTK_AddExternalLink(int tk, bool u, int pg, short llx, short lly, short urx, short ury, string file, int dest, short x, short y, short st) { RecordCall(tk, "AddExternalLink", pg, llx, lly, urx, ury, file, dest, x, y, st); }
		public static void APTK_AddExternalLinkBookmark(int tk, bool u, string text, string file, int dest, short x, short y) { RecordCall(tk, "AddExternalLinkBookmark", text, file, dest, x, y); }
		public static int APTK_AddField(int tk, bool u, int pg, int type, string name, float x, float y, float w, float h, string font, float size) { return RecordCall(tk, "AddField", pg, type, name, x, y, w, h, font, size); }
		public static void APTK_AddHyperlink(int tk, bool u, int pg, short llx, short lly, short urx, short ury, string url, short st) { RecordCall(tk, "AddHyperlink", pg, llx, lly, urx, ury, url, st); }
		public static void APTK_AddInternalLink(int tk, int pg, short llx, short lly, short urx, short ury, int dest, short x, short y, short st) { RecordCall(tk, "AddInternalLink", pg, llx, lly, urx, ury, dest, x, y, st); }
		public static void APTK_AddInternalLinkBookmark(int tk, bool u, string text, int dest, short x, short y) { RecordCall(tk, "AddInternalLinkBookmark", text, dest, x, y); }
		public static void APTK_AddLaunchBookmark(int tk, bool u, string text, string cmd) { RecordCall(tk, "AddLaunchBookmark", text, cmd); }
		public static void APTK_AddLaunchLink(int tk, bool u, int pg, short llx, short lly, short urx, short ury, string cmd, short st) { RecordCall(tk, "AddLaunchLink", pg, llx, lly, urx, ury, cmd, st); }
		public static int APTK_AddLogo(int tk, bool u, string file, int bg) { return RecordCall(tk, "AddLogo", file, bg); }
		public static int APTK_AddRelatedQuery(int tk, bool u, string conn, string user, string pw, int opt, string q, bool multi) { return RecordCall(tk, "AddRelatedQuery", conn, user, pw, opt, q, multi); }
		public static void APTK_AddURLBookmark(int tk, bool u, string text, string url) { RecordCall(tk, "AddURLBookmark", text, url); }
		public static int APTK_AddToStream(int tk, bool u, string data, int pg) { return RecordCall(tk, "AddToStream", data, pg); }
		public static int APTK_DBToForm(int tk, bool multi) { return RecordCall(tk, "DBToForm", multi); }
		public static int APTK_DecryptFile(int tk, bool u, string inf, string outf, string upw, string opw) { return RecordCall(tk, "DecryptFile", inf, outf, upw, opw); }
		public static void APTK_DrawTo(int tk, float x, float y, int pg) { RecordCall(tk, "DrawTo", x, y, pg); }
		public static void APTK_MoveTo(int tk, float x, float y, int pg) { RecordCall(tk, "MoveTo", x, y, pg); }
		public static void APTK_LineWidth(int tk, float w, int pg) { RecordCall(tk, "LineWidth", w, pg); }
		public static void APTK_GreyBar(int tk, float x, float y, float w, float h, float g, int pg) { RecordCall(tk, "GreyBar", x, y, w, h, g, pg); }
		public static int APTK_EmbedAnyFile(int tk, bool u, float l, float t, string file, int nt, int f, int col, int pg, string user, string subj) { return RecordCall(tk, "EmbedAnyFile", l, t, file, nt, f, col, pg, user, subj); }
		public static int APTK_EmbedFlashFile(int tk, bool u, string file, float l, float t, float w, float h, string rend, string annot, int f, string prm, int pg) { return RecordCall(tk, "EmbedFlashFile", file, l, t, w, h, rend, annot, f, prm, pg); }
		public static int APTK_EncryptFile(int tk, bool u, string inf, string outf, string upw, string opw, bool pr, bool ed, bool cp, bool md) { return RecordCall(tk, "EncryptFile", inf, outf, upw, opw, pr, ed, cp, md); }
		public static int APTK_EncryptFile128(int tk, bool u, string inf, string outf, string upw, string opw, bool pr, bool ed, bool cp, bool md, bool fill, bool acc, bool asm, bool rep) { return RecordCall(tk, "EncryptFile128", inf, outf, upw, opw, pr, ed, cp, md, fill, acc, asm, rep); }
		public static void APTK_SetOutputSecurity(int tk, bool u, string upw, string opw, bool pr, bool ed, bool cp, bool md) { RecordCall(tk, "SetOutputSecurity", upw, opw, pr, ed, cp, md); }
		public static void APTK_SetOutputSecurity128(int tk, bool u, string upw, string opw, bool pr, bool ed, bool cp, bool md, bool fill, bool acc, bool asm, bool rep) { RecordCall(tk, "SetOutputSecurity128", upw, opw, pr, ed, cp, md, fill, acc, asm, rep); }
		public static int APTK_FindCertificate(int tk, bool u, string name, string store, int lm) { return RecordCall(tk, "FindCertificate", name, store, lm); }
		public static int APTK_CreateSelfSignCertSigned(int tk, bool u, string cn, string ou, string org, string loc, string st, string c, string mail, int lm, string store, short days, int ilm, string iname, string istore) { return RecordCall(tk, "CreateSelfSignCertSigned", cn, ou, org, loc, st, c, mail, lm, store, days, ilm, iname, istore); }
		public static int APTK_InvisiblySignFile(int tk, bool u, int sig, string inf, string outf, string loc, string why, string who, int enc) { return RecordCall(tk, "InvisiblySignFile", sig, inf, outf, loc, why, who, enc); }
		public static int APTK_VisiblySignFile(int tk, bool u, int sig, string inf, string outf, string loc, string why, string who, string app, int f, string alt, string font, float size, float x, float y, float w, float h, int pg, int enc) { return RecordCall(tk, "VisiblySignFile", sig, inf, outf, loc, why, who, app, f, alt, font, size, x, y, w, h, pg, enc); }
		public static int APTK_SignExistingField(int tk, bool u, int sig, string inf, string outf, string field, string loc, string why, string who, string app, int f, string alt, string font, float size, int enc) { return RecordCall(tk, "SignExistingField", sig, inf, outf, field, loc, why, who, app, f, alt, font, size, enc); }
		public static void APTK_SignOutputFile(int tk, bool u, int sig, string loc, string why, string who, int enc) { RecordCall(tk, "SignOutputFile", sig, loc, why, who, enc); }
		public static void APTK_SetEPMParams(int tk, bool u, int sig, string user, string pw) { RecordCall(tk, "SetEPMParams", sig, user, pw); }
		public static int APTK_GetBoundingBox(int tk, bool u, string file, int pg) { return RecordCall(tk, "GetBoundingBox", file, pg); }
		public static short APTK_GetInputPageRotation(int tk, int pg) { return (short)RecordCall(tk, "GetInputPageRotation", pg); }
		public static int APTK_LinearizeFile(int tk, bool u, string inf, string outf, string pw) { return RecordCall(tk, "LinearizeFile", inf, outf, pw); }
		public static void APTK_OEMString(int tk, bool u, string a, string b, string c) { RecordCall(tk, "OEMString", a, b, c); }
		public static void APTK_PrintMultilineText(int tk, bool u, string font, float size, float x, float y, float w, float h, string text, short al, int pg) { RecordCall(tk, "PrintMultilineText", font, size, x, y, w, h, text, al, pg); }
		public static void APTK_PrintText(int tk, bool u, float x, float y, string text, int pg) { RecordCall(tk, "PrintText", x, y, text, pg); }
		public static void APTK_SetHeaderGreyBar(int tk, float x, float y, float w, float h, float g) { RecordCall(tk, "SetHeaderGreyBar", x, y, w, h, g); }
		public static void APTK_SetHeaderHLine(int tk, float x1, float x2, float y, float w) { RecordCall(tk, "SetHeaderHLine", x1, x2, y, w); }
		public static void APTK_SetHeaderVLine(int tk, float y1, float y2, float x, float w) { RecordCall(tk, "SetHeaderVLine", y1, y2, x, w); }
		public static void APTK_SetHeaderMultilineText(int tk, bool u, string font, float size, float x, float y, float w, float h, string text, short al) { RecordCall(tk, "SetHeaderMultilineText", font, size, x, y, w, h, text, al); }
		public static void APTK_SetHeaderText(int tk, bool u, float x, float y, string text) { RecordCall(tk, "SetHeaderText", x, y, text); }
		public static void APTK_SetHeaderWPgNbr(int tk, bool u, float x, float y, string text, int first) { RecordCall(tk, "SetHeaderWPgNbr", x, y, text, first); }
		public static int APTK_SetMasterQuery(int tk, bool u, string conn, string user, string pw, int opt, string q) { return RecordCall(tk, "SetMasterQuery", conn, user, pw, opt, q); }
		public static void APTK_SetOutputArtBox(int tk, float a, float b, float c, float d) { RecordCall(tk, "SetOutputArtBox", a, b, c, d); }
		public static void APTK_SetOutputBleedBox(int tk, float a, float b, float c, float d) { RecordCall(tk, "SetOutputBleedBox", a, b, c, d); }
		public static void APTK_SetOutputCropBox(int tk, float a, float b, float c, float d) { RecordCall(tk, "SetOutputCropBox", a, b, c, d); }
		public static void APTK_SetOutputTrimBox(int tk, float a, float b, float c, float d) { RecordCall(tk, "SetOutputTrimBox", a, b, c, d); }
		public static void APTK_SetViewerPreferences(int tk, bool tb, bool mb, bool ui, bool fit, bool center) { RecordCall(tk, "SetViewerPreferences", tb, mb, ui, fit, center); }
		public static short APTK_StitchPDF(int tk, bool u, string file, int pg, float x, float y, float w, float h, short rot) { return (short)RecordCall(tk, "StitchPDF", file, pg, x, y, w, h, rot); }
		public static string APTK_ExportComments(int tk, int pg) { RecordCall(tk, "ExportComments", pg); return ""; }
		public static string APTK_ExportFormAsXML(int tk, bool u, string top, string sep) { RecordCall(tk, "ExportFormAsXML", top, sep); return ""; }
		public static int APTK_SetFormStream(int tk, bool u, string xml, int opt, int def, string sep, int f) { return RecordCall(tk, "SetFormStream", xml, opt, def, sep, f); }
	}
}
