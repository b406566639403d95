// Stand-in for the product's OutlookWebServices SOAP web service: the operations the add-in's
// generated client (005_Outlook Outlookservice/Reference.vb) calls, document/literal in the
// http://tempuri.org/ namespace, working on the XML files of the data folder and on the FTP root.
using System.Data;
using System.ServiceModel;
using System.Xml.Linq;
using System.Xml.Serialization;

[ServiceContract(Namespace = "http://tempuri.org/")]
public interface IOutlookWebServices
{
    [OperationContract] string ValidateUserToGetACID(string CompanyID, string Userlogin, string Password, string ProductVersion);
    [OperationContract] DataTable GetUpdateDetails();
    [OperationContract] string GetValdevanIDs();
    [OperationContract] string GetIncludeEmailBodyIDs();
    [OperationContract] string GetBundlableAttachmentTypes();
    [OperationContract] string GetDisAllowAttachmentTypes();
    [OperationContract] DataTable GetReportTypeList(string CompanyID, string Userlogin, string Password, int ACID);
    // DataSet's own XmlRoot ("DataSet") would name these elements; the client reads <OpResult>/<SourceDirectories>.
    [OperationContract] [return: XmlElement("GetInsuredNameResult")] DataSet GetInsuredName(string CompanyID, string Userlogin, string Password, int UserID, int ACID, int RoleID, bool FileOrClaim, string FileClaimNumber);
    [OperationContract] [return: XmlElement("GetMatchesForNameResult")] DataSet GetMatchesForName(string CompanyID, string Userlogin, string Password, int ACID, string Name, string Type);
    [OperationContract] [return: XmlElement("GetFTPConnectionSettingsResult")] DataSet GetFTPConnectionSettings(string Userlogin, string Password);
    [OperationContract] bool UploadAttachment(string CompanyID, string Userlogin, string Password, string InputDirectoryPath, string OutputDirectoryPath, string UploadOption, int ACID, string FileClaimField, string FileClaimValue, string EmailSubject, string EmailBodyOption, string ReportFilename, string ReportFileChecked, string CheckedAttachments, DateTime ReportDate, string strEmailType);
    [OperationContract] int UploadAttachmentValdevan(string CompanyID, string Userlogin, string Password, string InputDirectoryPath, string OutputDirectoryPath, string UploadOption, int ACID, string FileClaimField, string FileClaimValue, string EmailSubject, string EmailBodyOption, string ReportFilename, string ReportFileChecked, string CheckedAttachments, DateTime ReportDate, string strEmailType);
    [OperationContract] bool Valdevan_InsertUpdate(string CompanyID, string Userlogin, string Password, int ACID, string FileClaimField, string FileClaimValue, string ReportTypeID, string AdjusterEmailFlag, int ReportId, string IPAddress);
    [OperationContract] bool DeleteSourceDirectories([XmlElement("SourceDirectories")] DataSet SourceDirectories);
}

public class OutlookWebServices : IOutlookWebServices
{
    private static readonly object LogLock = new object();
    private readonly string data, ftpRoot, addInRoot, uploadsLog;

    /// <summary>The data folder the service works on (the update package is served from it too).</summary>
    internal string DataFolder => data;

    // ftpRoot is the FTP server's root; the add-in puts its uploads in the AddInFolder there
    // (<AcID>/<stamp>[/Attachments]).
    public OutlookWebServices(IConfiguration config)
    {
        data = config["data"] ?? Path.Combine(AppContext.BaseDirectory, "data");
        ftpRoot = Path.GetFullPath(config["ftproot"] ?? Setting("ftp").Attr("UploadDir")).TrimEnd('/');
        addInRoot = Path.Combine(ftpRoot, Setting("ftp").Attr("AddInFolder"));
        uploadsLog = Path.Combine(config["state"] ?? Path.GetDirectoryName(ftpRoot), "uploads.xml");
        Directory.CreateDirectory(addInRoot);
    }

    // The reply the login form parses: <Root> with one element per value, text as is (the form
    // escapes "&" itself). An unknown user or a wrong password gets AcID 0.
    public string ValidateUserToGetACID(string CompanyID, string Userlogin, string Password, string ProductVersion)
    {
        var user = User(CompanyID, Userlogin, Password);
        XElement system = Setting("system"), update = Setting("update");
        bool old = Version.TryParse(ProductVersion, out var mine) && Version.TryParse(update.Attr("Version"), out var latest) && mine < latest;
        string Value(string name) => name switch
        {
            "AcID" or "UserID" or "RoleID" => user?.Attr(name) ?? "0",
            "IsOldVersion" => old ? "TRUE" : "FALSE",
            "URL" => update.Attr("URL"),
            _ => user?.Attribute(name)?.Value ?? system.Attr(name),
        };
        var names = new[] { "AcID", "UserID", "RoleID", "ACname", "UserFname", "UserLname", "EmailLogTo", "reppath", "reprootpath", "reprootpathE", "systemURL", "IsOldVersion", "URL" };
        return "<Root>" + string.Concat(names.Select(n => $"<{n}>{Value(n)}</{n}>")) + "</Root>";
    }

    public DataTable GetUpdateDetails() => Table("UpdateDetails", new[] { Setting("update") }, _ => true);
    public string GetValdevanIDs() => Setting("lists").Attr("ValdevanIDs");
    public string GetIncludeEmailBodyIDs() => Setting("lists").Attr("IncludeEmailBodyIDs");
    public string GetBundlableAttachmentTypes() => Setting("lists").Attr("BundlableAttachmentTypes");
    public string GetDisAllowAttachmentTypes() => Setting("lists").Attr("DisAllowAttachmentTypes");

    public DataTable GetReportTypeList(string CompanyID, string Userlogin, string Password, int ACID)
    {
        bool known = User(CompanyID, Userlogin, Password, ACID) != null;
        return Table("ReportTypes", Rows("reporttypes.xml"), _ => known);
    }

    // FileOrClaim False: by File# (claimFileID); True: by Claim# (companyFileID); the account's claims only.
    public DataSet GetInsuredName(string CompanyID, string Userlogin, string Password, int UserID, int ACID, int RoleID, bool FileOrClaim, string FileClaimNumber)
    {
        bool known = User(CompanyID, Userlogin, Password, ACID) != null;
        return Set(Table("Claims", Rows("claims.xml"), c => known && c.Attr("AcID") == ACID.ToString() &&
            Same(c.Attr(FileOrClaim ? "companyFileID" : "claimFileID"), FileClaimNumber?.Trim())));
    }

    // Claims of the account whose insured or claimant last name starts with Name.
    public DataSet GetMatchesForName(string CompanyID, string Userlogin, string Password, int ACID, string Name, string Type)
    {
        string column = Type == "Insured Last Name" ? "insuredLName" : Type == "Claimant Last Name" ? "claimantLName" : null;
        bool known = column != null && !string.IsNullOrWhiteSpace(Name) && User(CompanyID, Userlogin, Password, ACID) != null;
        return Set(Table("Claims", Rows("claims.xml"), c => known && c.Attr("AcID") == ACID.ToString() &&
            c.Attr(column).StartsWith(Name.Trim(), StringComparison.OrdinalIgnoreCase)));
    }

    // FTPHost carries the port as "host:port" unless it is 21.
    public DataSet GetFTPConnectionSettings(string Userlogin, string Password)
    {
        bool known = User(null, Userlogin, Password) != null;
        var ftp = new XElement(Setting("ftp"));
        if (ftp.Attr("FTPPort") is var port && port != "" && port != "21")
            ftp.SetAttributeValue("FTPHost", ftp.Attr("FTPHost") + ":" + port);
        return Set(Table("FTPSettings", new[] { ftp }, _ => known,
            "FTPHost", "FTPUserId", "FTPPassword", "FTPLicenceKey"));
    }

    public bool UploadAttachment(string CompanyID, string Userlogin, string Password, string InputDirectoryPath, string OutputDirectoryPath, string UploadOption, int ACID, string FileClaimField, string FileClaimValue, string EmailSubject, string EmailBodyOption, string ReportFilename, string ReportFileChecked, string CheckedAttachments, DateTime ReportDate, string strEmailType) =>
        Record("UploadAttachment", CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType) > 0;

    // Returns the id of the recorded upload (0: refused), which Valdevan_InsertUpdate takes as ReportId.
    public int UploadAttachmentValdevan(string CompanyID, string Userlogin, string Password, string InputDirectoryPath, string OutputDirectoryPath, string UploadOption, int ACID, string FileClaimField, string FileClaimValue, string EmailSubject, string EmailBodyOption, string ReportFilename, string ReportFileChecked, string CheckedAttachments, DateTime ReportDate, string strEmailType) =>
        Record("UploadAttachmentValdevan", CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType);

    public bool Valdevan_InsertUpdate(string CompanyID, string Userlogin, string Password, int ACID, string FileClaimField, string FileClaimValue, string ReportTypeID, string AdjusterEmailFlag, int ReportId, string IPAddress)
    {
        if (User(CompanyID, Userlogin, Password, ACID) == null) return false;
        lock (LogLock)
        {
            if (!File.Exists(uploadsLog)) return false;
            var log = XDocument.Load(uploadsLog);
            var upload = log.Root.Elements().FirstOrDefault(u => u.Attr("Id") == ReportId.ToString() &&
                u.Attr("AcID") == ACID.ToString() && Same(u.Attr("FileClaimValue"), FileClaimValue));
            if (upload == null) return false;
            upload.SetAttributeValue("ReportTypeID", ReportTypeID);
            upload.SetAttributeValue("AdjusterEmailFlag", AdjusterEmailFlag);
            upload.SetAttributeValue("IPAddress", IPAddress);
            log.Save(uploadsLog);
            return true;
        }
    }

    // Each row's first value names an upload folder (as Find takes it).
    public bool DeleteSourceDirectories(DataSet SourceDirectories)
    {
        var names = SourceDirectories?.Tables.Cast<DataTable>().SelectMany(t => t.Rows.Cast<DataRow>()).Select(r => Convert.ToString(r[0])).ToList();
        if (names == null || names.Count == 0) return false;
        bool all = true;
        foreach (var name in names)
        {
            var dir = Find(name, null);
            if (dir == null) all = false; else Directory.Delete(dir, true);
        }
        return all;
    }

    // Records what arrived in the upload folder for a claim of the account; 0 when the user, the
    // claim or the folder's files are missing, else the new record's id.
    private int Record(string operation, string companyID, string login, string password, string input, string output, string uploadOption, int acid, string field, string value, string subject, string bodyOption, string reportFile, string reportChecked, string checkedAttachments, DateTime reportDate, string emailType)
    {
        var user = User(companyID, login, password, acid);
        string column = Same(field, "CLAIM") ? "companyFileID" : "claimFileID";
        var folder = Find(output, acid);
        if (user == null || folder == null || !Rows("claims.xml").Any(c => c.Attr("AcID") == acid.ToString() && Same(c.Attr(column), value)))
            return 0;
        var files = Directory.GetFiles(folder, "*", SearchOption.AllDirectories);
        if (files.Length == 0) return 0;
        lock (LogLock)
        {
            var log = File.Exists(uploadsLog) ? XDocument.Load(uploadsLog) : new XDocument(new XElement("uploads"));
            int id = log.Root.Elements().Select(u => int.Parse(u.Attr("Id"))).DefaultIfEmpty(0).Max() + 1;
            log.Root.Add(new XElement("upload",
                new XAttribute("Id", id), new XAttribute("Operation", operation), new XAttribute("Time", DateTime.Now.ToString("s")),
                new XAttribute("CompanyID", companyID), new XAttribute("Userlogin", login), new XAttribute("AcID", acid),
                new XAttribute("FileClaimField", field ?? ""), new XAttribute("FileClaimValue", value ?? ""),
                new XAttribute("Folder", Path.GetRelativePath(ftpRoot, folder)), new XAttribute("InputDirectoryPath", input ?? ""),
                new XAttribute("UploadOption", uploadOption ?? ""), new XAttribute("EmailSubject", subject ?? ""),
                new XAttribute("EmailBodyOption", bodyOption ?? ""), new XAttribute("ReportFilename", reportFile ?? ""),
                new XAttribute("ReportFileChecked", reportChecked ?? ""), new XAttribute("CheckedAttachments", checkedAttachments ?? ""),
                new XAttribute("ReportDate", reportDate.ToString("yyyy-MM-dd")), new XAttribute("EmailType", emailType ?? ""),
                files.Select(f => new XElement("file", new XAttribute("size", new FileInfo(f).Length), Path.GetRelativePath(folder, f)))));
            log.Save(uploadsLog);
            return id;
        }
    }

    // A folder the client names, "\" or "/" separated: "<AcID>\<stamp>" or "<stamp>" in the
    // add-in's folder, or its whole FTP path ("/OutlookAddin/<AcID>/<stamp>": what the add-in
    // sends where Path.Combine joins with "/"); only inside the add-in's folder.
    private string Find(string path, int? acid)
    {
        var p = (path ?? "").Replace('\\', '/').Trim('/');
        if (p == "") return null;
        var bases = new[] { acid != null ? Path.Combine(addInRoot, acid.ToString()) : null, addInRoot, ftpRoot }
            .Concat(acid != null ? new string[0] : Directory.GetDirectories(addInRoot));
        return bases.Where(b => b != null).Select(b => Path.GetFullPath(Path.Combine(b, p)))
            .FirstOrDefault(d => d.StartsWith(addInRoot + "/") && Directory.Exists(d));
    }

    private XElement User(string companyID, string login, string password, int? acid = null) =>
        Rows("users.xml").FirstOrDefault(u => (companyID == null || Same(u.Attr("CompanyID"), companyID)) && Same(u.Attr("Userlogin"), login) &&
            u.Attr("Password") == password && (acid == null || u.Attr("AcID") == acid.ToString()));

    private List<XElement> Rows(string file) => XDocument.Load(Path.Combine(data, file)).Root.Elements().ToList();
    private XElement Setting(string name) => Rows("settings.xml").First(e => e.Name == name);
    private static bool Same(string a, string b) => string.Equals(a?.Trim(), b?.Trim(), StringComparison.OrdinalIgnoreCase);

    // Columns: the given ones, else every attribute name the rows use; rows: those kept.
    private static DataTable Table(string name, IEnumerable<XElement> rows, Func<XElement, bool> keep, params string[] columns)
    {
        var table = new DataTable(name);
        foreach (var c in columns.Length > 0 ? columns : rows.SelectMany(r => r.Attributes()).Select(a => a.Name.LocalName).Distinct())
            table.Columns.Add(c);
        foreach (var r in rows.Where(keep))
            table.Rows.Add(table.Columns.Cast<DataColumn>().Select(c => (object)r.Attr(c.ColumnName)).ToArray());
        table.AcceptChanges();
        return table;
    }

    private static DataSet Set(DataTable table)
    {
        var set = new DataSet();
        set.Tables.Add(table);
        return set;
    }
}

internal static class XmlRows
{
    public static string Attr(this XElement e, string name) => e.Attribute(name)?.Value ?? "";
}
