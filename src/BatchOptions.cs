/// <summary>
/// Options of a batch: the output size and how the output files are named.
/// </summary>
public sealed class BatchOptions {
    /// <summary>
    /// 0 keeps the source name behind the prefix; any other value numbers the files.
    /// </summary>
    public int outputNamingType;
    public string fileNamePrefix = string.Empty;
    public int numberingStartValue;
    /// <summary>
    /// Format of the counter, for example "000".
    /// </summary>
    public string precision = string.Empty;
    public int width;
    public int height;
}
