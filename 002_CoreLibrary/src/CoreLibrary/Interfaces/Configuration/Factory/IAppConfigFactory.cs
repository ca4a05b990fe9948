/*
 * Hands out configuration objects chosen by type and, where given, case sensitivity. Overloads
 * without a type use AppConfigBaseType. CreateNewInstance builds a configuration, GetInstance and
 * GetInstanceParts read one, SetInstance stores one and Dispose removes one.
 */
using System;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace CoreLibrary.Interfaces.Configuration.Factory
{
    /// <summary>
    ///   Creates, stores and disposes configuration objects by type.
    /// </summary>
    public interface IAppConfigFactory
    {
        /// <summary>The type used when no type is given.</summary>
        Type AppConfigBaseType { get; set; }

        IConfigurationBase CreateNewInstance(Type type);

        IConfigurationBase CreateNewInstance(Type type, bool isCaseSensitive);

        /// <summary>
        /// The file overloads also take the path of the configuration file and return the result as
        /// IFileConfig.
        /// </summary>
        IFileConfig CreateNewInstance(Type fileAppConfigType, string configFile, bool isCaseSensitive);

        IFileConfig CreateNewInstance(Type fileAppConfigType, string configFile);

        void Dispose(Type type);

        void DisposeInstance(Type type, bool isCaseSensitive);

        IConfigurationBase GetInstance();

        IConfigurationBase GetInstance(bool isCaseSensitive);

        IConfigurationBase GetInstance(Type type);

        IConfigurationBase GetInstance(Type type, bool isCaseSensitive);

        /// <summary>
        /// GetInstanceParts gives the same values as IInstanceDictionaryParts, split into parts on
        /// the separator.
        /// </summary>
        IInstanceDictionaryParts GetInstanceParts();

        IInstanceDictionaryParts GetInstanceParts(Type type);

        IInstanceDictionaryParts GetInstanceParts(Type type, bool isCaseSensitive);

        void SetInstance(IConfigurationBase appConfigBase);

        void SetInstance(Type type, IConfigurationBase value);
    }
}
