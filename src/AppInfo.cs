using System.Diagnostics;
using System.Reflection;

public sealed partial class AppInfo {
	public AppInfo() {
	}
	
    /// <summary>
    /// Version data of the entry assembly, read once when the type is first used.
    /// </summary>
    static FileVersionInfo fileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly().Location);

    /// <summary>
    /// Window title: the product name and version of the entry assembly.
    /// </summary>
    public static string GetTitle() {
        return fileVersionInfo.ProductName + " " + fileVersionInfo.ProductVersion;
    }
}
