namespace WebBrowserLibrary.Model
{
    /// <summary>
    /// The emulation modes the WebBrowser control takes from the FEATURE_BROWSER_EMULATION
    /// registry value: the values are the ones written there.
    /// </summary>
    public enum IeVersion
    {
        Ie7 = 7000,
        Ie8 = 8000,
        Ie8Standards = 8888,
        Ie9 = 9000,
        Ie9Standards = 9999,
        Ie10 = 10000,
        Ie10Standards = 10001,
        Ie11 = 11000,
        Ie11Edge = 11001
    }
}
