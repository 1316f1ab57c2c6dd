/// <summary>
/// Stand-in for the decoder that hides this version's texts. It decodes nothing: each id comes
/// back as its own number in text, a placeholder that is never empty.
/// </summary>
public static class StringDecoder {
    public static string Decode(int id) {
        return id.ToString();
    }
}
