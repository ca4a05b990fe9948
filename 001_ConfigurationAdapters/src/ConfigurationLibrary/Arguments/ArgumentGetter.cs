/*
 * Provides one argument getter per thread. The Instance getter looks up a thread property under a
 * fixed lookup key. On a miss it creates a CommandLineArguments, stores it against the current
 * thread and reads it back through the same lookup. The setter stores any IArgumentGetter under
 * that key for the current thread, so later reads on that thread see it.
 */
using ConfigurationAdapters;
using CoreLibrary.Interfaces.Arguments;
using CoreLibrary.Threads.Utility;
using Resources;

namespace ConfigurationLibrary.Arguments
{
    /// <summary>
    ///   Gets arguments from the command line.
    /// </summary>
    public class ArgumentGetter
    {
        #region Hidden constructors

        /// <summary>
        ///   Hides the constructors from calling.
        /// </summary>
        private ArgumentGetter()
        {
        }

        #endregion // Hidden constructors

        #region P:Instance:IArgumentGetter

        /// <summary>
        ///   Gets the argument getter instance for this application or thread.
        /// </summary>
        public static IArgumentGetter Instance
        {
            get
            {
                var factory =
                    ThreadProperty.Instance.GetThreadProperty<CommandLineArguments>(StringLookup.GetString35(), null, true);

                if (factory == null)
                {
                    ThreadProperty.Instance.SetThreadProperty(StringLookup.GetString35(), new CommandLineArguments(),
                        System.Threading.Thread.CurrentThread);
                    // Reading back, rather than returning the new object, yields whatever
                    // ThreadProperty holds after the store.
                    factory =
                        ThreadProperty.Instance.GetThreadProperty<CommandLineArguments>(StringLookup.GetString35(), null, true);
                }

                return factory;
            }
            set { ThreadProperty.Instance.SetThreadProperty(StringLookup.GetString35(), value, System.Threading.Thread.CurrentThread); }
        }

        #endregion // P:Instance:IArgumentGetter
    }
}
