using System;
using System.Reflection;
using ConfigurationLibrary.Arguments;
using ConfigurationLibrary.Configuration;
using ConfigurationLibrary.Interfaces.Configuration;
using ConfigurationLibrary.Interfaces.Utility;
using ConfigurationLibrary.Utility;
using CoreLibrary.Collections;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Configuration;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Interfaces.Configuration.Factory;
using System.IO;

namespace ConfigurationAdapters
{
    /// <inheritdoc />
    /// <summary>
    ///     This is the base class for creating an application configuration class. This class takes the base type and
    ///     stores / retrieves instances of a class based on the base type. You may also override this class to get specific
    ///     functionality found only in the derived class.
    /// </summary>
    internal class ConfigurationFactory : IAppConfigFactory
    {
        /// <summary>
        /// The instance
        /// </summary>
        private readonly IInstanceDictionary<Type, IConfigurationBase> INSTANCE =
            InstanceDictionary<Type, IConfigurationBase>.CreateDictionary();

        /// <summary>
        /// The sensitive instance
        /// </summary>
        private readonly IInstanceDictionary<Type, IConfigurationBase> sINSTANCE =
            InstanceDictionary<Type, IConfigurationBase>.CreateDictionary();

        /// <summary>
        /// The application configuration base type
        /// </summary>
        private Type mAppConfigBaseType = typeof(IAppConfig);


        /// <inheritdoc />
        /// <summary>
        ///     Gets or sets the application configuration base type.
        /// </summary>
        public System.Type AppConfigBaseType
        {
            get => mAppConfigBaseType;
            set => mAppConfigBaseType = value;
        }

        /// <inheritdoc />
        /// <summary>
        ///     Creates the new instance.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns>IConfigurationBase.</returns>
        public IConfigurationBase CreateNewInstance(Type type)
        {
            return CreateNewInstance(type, true);
        }

        /// <inheritdoc />
        /// <summary>
        ///     Creates a new instance.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isCaseSensitive">if set to <c>true</c> [case sensitive].</param>
        /// <returns></returns>
        public IConfigurationBase CreateNewInstance(Type type, bool isCaseSensitive)
        {
            if (type == typeof(IUriConfig))
            {
                return new UriConfig(isCaseSensitive);
            }

            if (type == typeof(IAppConfig))
            {
                return new DefaultAppConfig(isCaseSensitive);
            }

            if (type == typeof(IJsonConfig))
            {
                return new JsonConfig(isCaseSensitive);
            }

            var lConstructorInfo = type?.GetConstructor(new[] { typeof(bool) });
            return lConstructorInfo?.Invoke(new object[] { isCaseSensitive }) as IConfigurationBase;
        }

        /// <summary>
        /// Creates a new instance of passed type for file configuration.
        /// </summary>
        /// <param name="fileAppConfigType">Type of the file application configuration.</param>
        /// <param name="configFile">The configuration file.</param>
        /// <param name="isCaseSensitive">if set to <c>true</c> [is case sensitive].</param>
        /// <returns>
        /// IConfigurationBase.
        /// </returns>
        public IFileConfig CreateNewInstance(Type fileAppConfigType, string configFile, bool isCaseSensitive)
        {
            var lResult =
                (AppConfigFactory.Instance.CreateNewInstance(fileAppConfigType, isCaseSensitive) as IFileConfig);
            string lDir = Path.GetDirectoryName(configFile);

            if (lResult != null)
            {
                lResult.Location = Path.Combine(lDir ?? throw new InvalidOperationException(), Path.GetFileNameWithoutExtension(configFile) ?? throw new InvalidOperationException());
                return lResult as IFileConfig;
            }
            else
                return null;
        }

        /// <inheritdoc />
        /// <summary>
        ///     Creates the new instance.
        /// </summary>
        /// <param name="fileAppConfigType">Type of the file application configuration.</param>
        /// <param name="configFile">The configuration file.</param>
        /// <returns></returns>
        public IFileConfig CreateNewInstance(Type fileAppConfigType, string configFile)
        {
            return CreateNewInstance(fileAppConfigType, configFile, true);
        }

        /// <inheritdoc />
        /// <summary>
        ///     Disposes the specified type.
        /// </summary>
        /// <param name="type">The type.</param>
        public void Dispose(Type type)
        {
            DisposeInstance(type, true);
        }

        /// <inheritdoc />
        /// <summary>
        ///     Gets an instance of the <see cref="AppConfigBase" /> class.
        /// </summary>
        /// <returns>The instance of the AppConfigBase in the class instance dictionary for the thread that calls this function.</returns>
        /// <returns>Instance of the requested type.</returns>
        public IConfigurationBase GetInstance()
        {
            return GetInstance(AppConfigBaseType);
        }

        /// <inheritdoc />
        /// <summary>
        ///     Gets the instance.
        /// </summary>
        /// <param name="isCaseSensitive">if set to <c>true</c> [is case sensitive].</param>
        /// <returns>IConfigurationBase.</returns>
        public IConfigurationBase GetInstance(bool isCaseSensitive)
        {
            return GetInstance(AppConfigBaseType, isCaseSensitive);
        }

        /// <inheritdoc />
        /// <summary>
        ///     Gets a new instance of the <see cref="AppConfigBase" /> class based on the type passed.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns></returns>
        public IConfigurationBase GetInstance(Type type)
        {
            return GetInstance(type, true);
        }

        /// <inheritdoc />
        /// <summary>
        ///     Gets an instance of the configuration requested, creating it when it is not stored yet.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isCaseSensitive">if set to <c>true</c> [is case sensitive].</param>
        /// <returns></returns>
        public IConfigurationBase GetInstance(Type type, bool isCaseSensitive)
        {
            var lDictionary = isCaseSensitive ? INSTANCE : sINSTANCE;
            if (lDictionary[type] == null) lDictionary[type] = CreateNewInstance(type, isCaseSensitive);
            var lResult = lDictionary[type];
            if (lResult == null) lResult = lDictionary[type] = CreateNewInstance(type, isCaseSensitive);
            return lResult;
        }

        /// <inheritdoc />
        /// <summary>
        ///     Returns the instance parts in the configuration base instance dictionary.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns></returns>
        public IInstanceDictionaryParts GetInstanceParts(Type type)
        {
            return GetInstance(type).InstanceDictionaryParts;
        }

        /// <inheritdoc />
        /// <summary>
        ///     Gets the instance parts.
        /// </summary>
        /// <returns>IInstanceDictionaryParts.</returns>
        public IInstanceDictionaryParts GetInstanceParts()
        {
            return GetInstance().InstanceDictionaryParts;
        }

        /// <inheritdoc />
        /// <summary>
        ///     Gets the instance parts.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isCaseSensitive">if set to <c>true</c> [is case sensitive].</param>
        /// <returns></returns>
        public IInstanceDictionaryParts GetInstanceParts(Type type, bool isCaseSensitive)
        {
            return GetInstance(type, isCaseSensitive).InstanceDictionaryParts;
        }

        /// <inheritdoc />
        /// <summary>
        ///     Sets an instance of the <see cref="AppConfigBase" /> class for the thread invoking the <see cref="AppConfigBaseType" />
        ///     specified on the configfactory.
        /// </summary>
        /// <param name="appConfigBase">The application configuration base.</param>
        public void SetInstance(IConfigurationBase appConfigBase)
        {
            if (appConfigBase != null)
            {
                if (appConfigBase.IsCaseSensitive)
                    INSTANCE[appConfigBase.GetType()] = appConfigBase;
                else
                    sINSTANCE[appConfigBase.GetType()] = appConfigBase;
            }
        }

        /// <inheritdoc />
        /// <summary>
        ///     Sets the instance of the base type into the instance dictionary for the thread calling this function.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="value">The value.</param>
        public void SetInstance(Type type, IConfigurationBase value)
        {
            if ((value == null) || (value.IsCaseSensitive && (INSTANCE[type] == null))) INSTANCE[type] = value;

            if ((value == null) || ((value.IsCaseSensitive == false) && (sINSTANCE[type] == null)))
                sINSTANCE[type] = value;
        }

        public void DisposeInstance(Type type, bool isCaseSensitive)
        {
            ((IDisposable) GetInstance(type, isCaseSensitive))?.Dispose();
            SetInstance(type, null);
            ((IDisposable) ArgumentGetter.Instance).Dispose();
        }
    }
}
