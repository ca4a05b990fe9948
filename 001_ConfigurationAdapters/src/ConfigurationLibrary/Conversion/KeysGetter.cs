using ConfigurationLibrary.Internals.Conversion;
using ConfigurationLibrary.Interfaces.Conversion;

namespace ConfigurationLibrary.Conversion
{
    /// <summary>
    /// Holds the single shared IKeysGetter instance, created once when the type is first used.
    /// </summary>
    public class KeysGetter
    {
        /// <summary>Gets the instance.</summary>
        /// <value>The instance.</value>
        public static IKeysGetter Instance => _keysGetter;

        /// <summary>The static instance behind <see cref="Instance" />.</summary>
        private static readonly IKeysGetter _keysGetter = new KeysGetterInternal();
    }
}
