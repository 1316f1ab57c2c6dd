/// <summary>
/// Progress state kept by ProgressDialog.
/// </summary>
public sealed class ProgressInfo {
}
