/// <summary>
/// Work that BatchProgressForm's worker hands to the UI thread through Invoke.
/// </summary>
public delegate void UiCallback();
