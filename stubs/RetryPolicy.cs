/// <summary>
/// Stand-in for the registration check. It always answers unregistered, so a copy stops after
/// five images; ProcessedCount counts the images handled so far.
/// </summary>
public static class RetryPolicy {
    public static int ProcessedCount;

    public static bool IsRegistered() {
        return false;
    }
}
