// Stand-in for the product's OutlookWebServices SOAP web service (.asmx), which can't be had.
// Settings (command line "--key value" or environment): urls (default http://127.0.0.1:5080),
// data (default the data folder beside the program), ftproot (default data/settings.xml ftp@UploadDir),
// state (where uploads.xml is written; default the parent of ftproot).
// It also serves the update package that data/settings.xml's update URL names: a zip of data/update.
using System.IO.Compression;
using SoapCore;

var builder = WebApplication.CreateBuilder(args);
builder.WebHost.UseUrls(builder.Configuration["urls"] ?? "http://127.0.0.1:5080");
builder.Services.AddSoapCore();
var service = new OutlookWebServices(builder.Configuration);
builder.Services.AddSingleton<IOutlookWebServices>(service);
var app = builder.Build();
((IApplicationBuilder)app).UseSoapEndpoint<IOutlookWebServices>("/OutlookWebServices.asmx", new SoapEncoderOptions(), SoapSerializer.XmlSerializer);
app.MapGet("/updates/OutlookAddin.zip", () =>
{
    var zip = new MemoryStream();
    ZipFile.CreateFromDirectory(Path.Combine(service.DataFolder, "update"), zip);
    return Results.File(zip.ToArray(), "application/zip", "OutlookAddin.zip");
});
app.Run();
