using ConfigurationLibrary.Arguments;
using CoreLibrary.Interfaces.Collections;
using Resources;

// ReSharper disable once CheckNamespace
namespace ConfigurationAdapters
{
    /// <summary>Implementation of <see cref="IInstanceDictionaryParts" /></summary>
    /// <inherited />
    internal class DelimitedDictionaryParts : IInstanceDictionaryParts
    {
        /// <summary>The instance dictionary</summary>
        private readonly IInstanceDictionary<string, string> _instanceDictionary;

        /// <summary>A private member of <see cref="GetEnabled" /> and <see cref="SetEnabled" />.</summary>
        private bool _clearActualValues;

        /// <summary>Constructor</summary>
        /// <param name="instanceDictionary">The instance dictionary.</param>
        /// <param name="clearActualValues">Flag which is passed on when resolving a key.</param>
        public DelimitedDictionaryParts(IInstanceDictionary<string, string> instanceDictionary, bool clearActualValues)
        {
            // The flag is stored through SetEnabled, so the constructor and later changes both go
            // through the same setter.
            _instanceDictionary = instanceDictionary;
            SetEnabled(clearActualValues);
        }

        /// <summary>Gets the flag which is passed on when resolving a key.</summary>
        /// <returns>The flag.</returns>
        public bool GetEnabled()
        {
            return _clearActualValues;
        }

        /// <summary>Sets the flag which is passed on when resolving a key.</summary>
        /// <param name="value">The flag.</param>
        public void SetEnabled(bool value)
        {
            _clearActualValues = value;
        }

        /// <inheritdoc />
        public string[] this[string key]
        {
            get
            {
                // The key is resolved first, using the enabled flag, so reads and writes of the
                // same name hit the same dictionary entry.
                key = KeyResolver.ResolveKey(key, GetEnabled(), _instanceDictionary);

                // A missing value gives null, not an empty array.
                var separatorsToRemove = _instanceDictionary[key] == null ? new char[0] : new[] { Separator };
                return _instanceDictionary[key]?.Split(separatorsToRemove);
            }

            set
            {
                // Assigning null is ignored and the existing stored value stays.
                if (value == null) return;

                key = KeyResolver.ResolveKey(key, GetEnabled(), _instanceDictionary);

                // Parts are joined with the current Separator. For example, {"a","b"} with '|' is
                // stored as "a|b", and reading it back splits it into the same two parts.
                _instanceDictionary[key] = string.Join(Separator.ToString(), value);
            }
        }

        /// <summary>Gets the separator from the configuration or sets it to the arguments.</summary>
        /// <value>The separator.</value>
        public char Separator
        {
            // Reading the separator also writes it back to the arguments. The first read therefore
            // stores the '|' default, and later reads find that stored value.
            get
            {
                // First get the separator. Second use '|' as separator, if no one is set and save it to the args.
                var separator = ArgumentGetter.Instance?.BaseConfig[StringLookup.GetString20()];

                var separatorSave = '|';
                if (!string.IsNullOrEmpty(separator))
                    separatorSave = separator[0];

                ArgumentGetter.Instance?.SetValueFromArguments(StringLookup.GetString20(), separatorSave.ToString());
                // Guards against a '\0' character, which would not act as a usable separator.
                if (separatorSave == 0)
                    separatorSave = '|';

                return separatorSave;
            }

            set => ArgumentGetter.Instance?.SetValueFromArguments(StringLookup.GetString20(), value.ToString());
        }
    }
}
