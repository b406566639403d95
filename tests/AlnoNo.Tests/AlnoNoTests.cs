/*
 * Checks the AlnoNo Toolkit, BarCode and Flash against PDF fixtures built once per run. The PDF
 * tests drive a Toolkit through opening, filling, CopyForm or MergeFile and CloseOutputFile, then
 * reopen the output with PdfSharp to check field values, page counts and document info without the
 * Toolkit's own readers.
 */
using System;
using System.IO;
using AlnoNo;
using AlnoNoExample;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;
using Xunit;

public class AlnoNoTests {
	/// <summary>
	/// Each run writes into its own temp directory, named with a fresh Guid, so repeated runs never
	/// overwrite each other's output files.
	/// </summary>
	static readonly string Dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "alnono-" + Guid.NewGuid())).FullName;
	static readonly string Form = Path.Combine(Dir, "form.pdf"), Extra = Path.Combine(Dir, "extra.pdf");
	/// <summary>
	/// Runs once before any test reads Form or Extra; Extra gets two pages, which MergesPages
	/// counts on.
	/// </summary>
	static AlnoNoTests() { Program.MakeForm(Form); Program.MakePages(Extra, 2); }

	static string Out(string name) { return Path.Combine(Dir, name); }
	static PdfDocument Read(string file) { return PdfReader.Open(file, PdfDocumentOpenMode.Import); }
	/// <summary>
	/// Scans only the top-level AcroForm /Fields array for an entry whose /T equals name, and
	/// returns null when none matches.
	/// </summary>
	static PdfDictionary Field(PdfDocument d, string name) {
		PdfArray a = d.Internals.Catalog.Elements.GetDictionary("/AcroForm").Elements.GetArray("/Fields");
		for (int i = 0; i < a.Elements.Count; i++)
			if (a.Elements.GetDictionary(i).Elements.GetString("/T") == name) return a.Elements.GetDictionary(i);
		return null;
	}
	static Toolkit Filled(string output, string input) {
		Toolkit tk = new Toolkit();
		Assert.Equal(0, tk.OpenOutputFile(output));
		Assert.Equal(0, tk.OpenInputFile(input));
		tk.SetFormFieldData("Name", "Jane", 0);
		return tk;
	}

	[Fact]
	public void FillsTheFormAndFlattens() {
		Toolkit tk = Filled(Out("flattened.pdf"), Form);
		// The Other pair names no field in the form, so only Color is checked afterwards.
		tk.ParseDataStream("Color=Blue|Other=x", "=", "|", 0);
		tk.FlattenRemainingFormFields = 1;
		Assert.Equal(1, tk.CopyForm(0, 0));
		tk.CloseOutputFile();
		PdfDocument d = Read(Out("flattened.pdf"));
		Assert.Equal(1, d.PageCount);
		Assert.Equal("Jane", Field(d, "Name").Elements.GetString("/V"));
		Assert.Equal("Blue", Field(d, "Color").Elements.GetString("/V"));
		// Bit 1 of /Ff is the PDF read-only flag, so flattening is checked as Color becoming
		// read-only, not being removed.
		Assert.Equal(1, Field(d, "Color").Elements.GetInteger("/Ff") & 1);
	}

	[Fact]
	public void ReadsFieldsAndListItemsAlsoWithPasswords() {
		PdfDocument d = PdfReader.Open(Form, PdfDocumentOpenMode.Modify);
		Field(d, "Name").Elements.SetString("/V", "Ann");
		d.SecuritySettings.UserPassword = "u";
		d.SecuritySettings.OwnerPassword = "o";
		d.Save(Out("locked.pdf"));
		Toolkit tk = new Toolkit();
		// Without passwords the encrypted file fails with -1; after SetInputPasswords the same
		// call returns 0.
		Assert.Equal(-1, tk.OpenInputFile(Out("locked.pdf")));
		tk.SetInputPasswords("u", "o");
		Assert.Equal(0, tk.OpenInputFile(Out("locked.pdf")));
		Assert.Equal(2, tk.CountFormFields());
		Assert.Equal("Color", tk.GetFormFieldName(1));
		Assert.Equal("Ann", tk.GetFormFieldData(0));
		Assert.Equal("Ann", tk.GetFormFieldDataByName("Name"));
		InputFields fields = tk.GetInputFields();
		Assert.Equal("Ann", fields.Item("Name").Item(0).Value);
		Assert.Single(fields.Item("Color"));
		ListItems items = fields.Item("Color").Item(0).ListItems();
		Assert.Equal(2, items.Count);
		Assert.Equal("r", items.Item("Red").ExportValue);
		Assert.Null(tk.FieldInfo("Nope", 0));
		// Reopening with Extra replaces the input, and its pages hold no fields, so the collection
		// comes back empty.
		Assert.Equal(0, tk.OpenInputFile(Extra));
		Assert.Equal(0, tk.GetInputFields().Count);
	}

	[Fact]
	public void MergesPages() {
		Toolkit tk = Filled(Out("merged.pdf"), Form);
		tk.CopyForm(0, 0);
		// Pages 2 to 2 of Extra add one page, 0, 0 adds both, and 3, 3 is out of range and gives a
		// negative code; the form page plus 1 plus 2 makes the 4 pages counted below.
		Assert.Equal(1, tk.MergeFile(Extra, 2, 2));
		Assert.Equal(2, tk.MergeFile(Extra, 0, 0));
		Assert.True(tk.MergeFile(Extra, 3, 3) < 0);
		tk.CloseOutputFile();
		Assert.Equal(4, tk.NumPages(Out("merged.pdf")));
		Assert.Equal("Jane", Field(Read(Out("merged.pdf")), "Name").Elements.GetString("/V"));
	}

	[Fact]
	public void DocumentInfoLandsInTheOutput() {
		Toolkit tk = Filled(Out("docinfo.pdf"), Form);
		tk.Creator = "Cre";
		tk.Producer = "Pro";
		tk.SetInfo("Tit", "Sub", "Aut", "Key");
		tk.SetCustomDocInfo("Claim", "42");
		tk.CopyForm(0, 0);
		tk.CloseOutputFile();
		Assert.Equal("Tit", tk.Title);
		PdfDocumentInformation i = Read(Out("docinfo.pdf")).Info;
		Assert.Equal(new[] { "Tit", "Sub", "Aut", "Key", "Cre", "42" }, new[] { i.Title, i.Subject, i.Author, i.Keywords, i.Creator, i.Elements.GetString("/Claim") });
		// Producer is checked with Contains, since the saved value may hold more than the text
		// set.
		Assert.Contains("Pro", i.Producer);
	}

	[Fact]
	public void OutputsToMemory() {
		Toolkit tk = new Toolkit();
		tk.InputByteArray = File.ReadAllBytes(Form);
		// The name MEMORY keeps the output in memory, read back through OutputByteStream and
		// BinaryImage; the last assert checks that no such file appeared.
		tk.OpenOutputFile("MEMORY");
		tk.SetFormFieldData("Name", "Mem", 0);
		tk.CopyForm(0, 0);
		tk.CloseOutputFile();
		Assert.StartsWith("%PDF-", tk.OutputByteStream);
		PdfDocument d = PdfReader.Open(new MemoryStream(tk.BinaryImage()), PdfDocumentOpenMode.Import);
		Assert.Equal("Mem", Field(d, "Name").Elements.GetString("/V"));
		Assert.False(File.Exists("MEMORY"));
	}

	[Fact]
	public void BarCodeAndFlashAsString() {
		BarCode bc = new BarCode();
		bc.Value = "12345";
		bc.BarHeight = 40;
		bc.CommentFont("Arial", 12, true, false, false, false, 0);
		// Only properties that were set appear, booleans as 1 or 0, and the CommentFont arguments
		// become attributes around the font name.
		Assert.Equal("<bc><Message>12345</Message><BarHeight>40</BarHeight><CommentFont size=\"12\" bold=\"1\" italic=\"0\" underline=\"0\" strikethru=\"0\" charset=\"0\">Arial</CommentFont></bc>", bc.AsString());
		Flash f = new Flash();
		f.FileName = "a.swf";
		f.Loop = 2.5f;
		Assert.Equal("<flash><filename>a.swf</filename><loop>2.5</loop></flash>", f.AsString());
	}

	[Fact]
	public void ShowHRCommentHasItsOwnKey() {
		BarCode bc = new BarCode();
		bc.ShowHRText = false;
		bc.ShowHRComment = true;
		Assert.Equal("<bc><ShowHRText>0</ShowHRText><ShowHRComment>1</ShowHRComment></bc>", bc.AsString());
	}

	[Fact]
	public void GetFirstDisplayNameReadsTheDisplayList() {
		Toolkit tk = new Toolkit();
		tk.OpenInputFile(Form);
		Assert.Equal("Red", tk.FieldInfo("Color", 0).GetFirstDisplayName);
	}

	[Fact]
	public void ListItemsItemFindsItsOwnEntry() {
		Toolkit tk = new Toolkit();
		tk.OpenInputFile(Form);
		FieldInfo fi = tk.FieldInfo("Color", 0);
		ListItems items = fi.ListItems();
		items.AddNew("Green", "g");
		Assert.Equal("g", items.Item("Green").ExportValue);
		Assert.Equal("Blue", items.Item("Blue").ExportValue);
		Assert.Null(items.Item("Pink"));
		// Adding Green to the returned ListItems leaves the first display name as Red.
		Assert.Equal("Red", fi.GetFirstDisplayName);
	}

	[Fact]
	public void BinaryImageIsTheWrittenFile() {
		Toolkit tk = Filled(Out("bin.pdf"), Form);
		tk.CopyForm(0, 0);
		tk.CloseOutputFile();
		// BinaryImage must match byte for byte what CloseOutputFile wrote.
		Assert.Equal(File.ReadAllBytes(Out("bin.pdf")), tk.BinaryImage());
	}
}
