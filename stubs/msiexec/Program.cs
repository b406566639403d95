// Stand-in for Windows Installer (msiexec.exe), a host program that can't be had here.
// It installs nothing: it appends the arguments it was started with, one line a start,
// to msiexec.log in the temp folder, so the updater's uninstall and install calls can be seen.
using System;
using System.IO;

static class Program
{
    static void Main(string[] args)
    {
        File.AppendAllText(Path.Combine(Path.GetTempPath(), "msiexec.log"), string.Join(" ", args) + Environment.NewLine);
    }
}
