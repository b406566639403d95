/*
 * Creates two input PDFs with PdfSharp, a one-page form holding a text field and a combo box and a
 * file of two blank pages, then runs them through an AlnoNo Toolkit. The toolkit is given the
 * output file before the form, sets Name directly and Color through ParseDataStream, and prints
 * each field's name, value and list items. It then sets the document info, calls CopyForm and
 * MergeFile with the second file, closes both files and prints the page count of the result.
 */
using System;
using System.Collections;
using System.IO;
using AlnoNo;
using PdfSharp.Pdf;

namespace AlnoNoExample {
	/// <summary>
	/// Fills a PDF form, reads its fields back, merges a second file and writes the result.
	/// Usage: AlnoNoExample.exe [folder]  (the input PDFs are made in that folder first)
	/// </summary>
	public static class Program {
		public static int Main(string[] args) {
			string dir = args.Length > 0 ? args[0] : ".";
			string form = Path.Combine(dir, "form.pdf"), extra = Path.Combine(dir, "extra.pdf"), output = Path.Combine(dir, "filled.pdf");
			MakeForm(form);
			MakePages(extra, 2);

			Toolkit tk = new Toolkit();
			// Any nonzero result from either open is treated as failure, and the program exits
			// with 1 before touching a field.
			if (tk.OpenOutputFile(output) != 0 || tk.OpenInputFile(form) != 0) {
				Console.WriteLine("cannot open the files");
				return 1;
			}
			tk.SetFormFieldData("Name", "Jane Doe", 0);
			tk.ParseDataStream("Color=Blue", "=", "|", 0);
			InputFields fields = tk.GetInputFields();
			for (short i = 0; i < tk.CountFormFields(); i++) {
				// The field is looked up by the name at index i, and only the first FieldInfo
				// under that name is printed.
				FieldInfo fi = fields.Item(tk.GetFormFieldName(i)).Item(0);
				Console.Write(fi.Name + " = " + fi.Value);
				foreach (DictionaryEntry item in fi.ListItems())
					Console.Write("  [" + item.Key + " -> " + item.Value + "]");
				Console.WriteLine();
			}
			tk.SetInfo("Filled form", "AlnoNo example", "AlnoNo", "form merge");
			tk.CopyForm(0, 0);
			tk.MergeFile(extra, 0, 0);
			tk.CloseOutputFile();
			tk.CloseInputFile();
			Console.WriteLine(output + ": " + tk.NumPages(output) + " pages");
			return 0;
		}

		/// <summary>Writes a one-page PDF form with a text field "Name" and a combo box "Color" (Red/r, Blue).</summary>
		public static void MakeForm(string path) {
			PdfDocument d = new PdfDocument();
			PdfPage page = d.AddPage();
			PdfArray annots = new PdfArray(d), fields = new PdfArray(d);
			page.Elements["/Annots"] = annots;
			foreach (string name in new[] { "Name", "Color" }) {
				PdfDictionary f = new PdfDictionary(d);
				f.Elements.SetName("/Type", "/Annot");
				f.Elements.SetName("/Subtype", "/Widget");
				f.Elements.SetName("/FT", name == "Name" ? "/Tx" : "/Ch");
				f.Elements.SetString("/T", name);
				// The count of widgets already added sets the height, so Name gets the box 50,650
				// to 250,670 and Color, added second, gets 50,690 to 250,710.
				f.Elements["/Rect"] = new PdfArray(d, new PdfInteger(50), new PdfInteger(annots.Elements.Count * 40 + 650), new PdfInteger(250), new PdfInteger(annots.Elements.Count * 40 + 670));
				if (name == "Color") {
					// Bit 18 of the field flags (1 << 17) is the PDF combo flag, which makes this
					// choice field a drop-down rather than a list box.
					f.Elements.SetInteger("/Ff", 1 << 17);
					// An /Opt entry is either a plain string or an [export value, text] pair, so
					// Red exports as "r" while Blue exports as itself.
					f.Elements["/Opt"] = new PdfArray(d, new PdfArray(d, new PdfString("r"), new PdfString("Red")), new PdfString("Blue"));
				}
				// The dictionary must be an indirect object before f.Reference can be used; the
				// page's /Annots and the form's /Fields then share that one reference, so each
				// dictionary is both widget and field.
				d.Internals.AddObject(f);
				annots.Elements.Add(f.Reference);
				fields.Elements.Add(f.Reference);
			}
			PdfDictionary form = new PdfDictionary(d);
			form.Elements["/Fields"] = fields;
			d.Internals.Catalog.Elements["/AcroForm"] = form;
			d.Save(path);
		}

		/// <summary>Writes a PDF of blank pages.</summary>
		public static void MakePages(string path, int count) {
			PdfDocument d = new PdfDocument();
			for (int i = 0; i < count; i++) d.AddPage();
			d.Save(path);
		}
	}
}
