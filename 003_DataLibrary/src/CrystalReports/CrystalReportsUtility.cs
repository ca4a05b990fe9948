/*
 * Loads Crystal Reports assemblies at run time by their full names and works on report objects
 * only through reflection, to export them to PDF or Excel streams, set a named parameter, and push
 * server and logon values from a connection string. The static constructor fills five settings
 * from appSettings or defaults. It keeps them, along with the loaded assemblies, in the
 * Application store reached through WebForms.HttpContextInternal rather than in static fields.
 * Each assembly is loaded on first use of its property and reused after that.
 */
using System;
using System.Reflection;
using System.Configuration;
using System.IO;
using System.Collections;
using DataLibrary.Reflection;

namespace DataLibrary.CrystalReports
{
    public class CrystalReportsUtility
    {
        static CrystalReportsUtility()
        {
            // A non-empty appSettings entry is copied into s and stored; otherwise the fixed
            // default is stored.
            string s = CrystalReportsVersion;
            if (!GetValueFromConfigurationManagerIfDefined("CrystalReportsVersion", ref s))
                CrystalReportsVersion = "13.0.2000.0";
            else
                CrystalReportsVersion = s;

            s = CrystalReportsPublicKeyToken;
            if (!GetValueFromConfigurationManagerIfDefined("CrystalReportsPublicKeyToken", ref s))
                CrystalReportsPublicKeyToken = "692FBEA5521E1304";
            else
                CrystalReportsPublicKeyToken = s;

            s = CrystalReportsWebAssemblyString;
            // A full display name under the CrystalReports.Web key replaces the composed one
            // outright, so its version and token need not match the two settings above.
            if (!GetValueFromConfigurationManagerIfDefined("CrystalReports.Web", ref s))
                CrystalReportsWebAssemblyString = string.Format("CrystalDecisions.Web, Version={0}, Culture=neutral, PublicKeyToken={1}", CrystalReportsVersion, CrystalReportsPublicKeyToken);
            else
                CrystalReportsWebAssemblyString = s;

            s = CrystalReportsEngineAssemblyString;
            if (!GetValueFromConfigurationManagerIfDefined("CrystalReports.Engine", ref s))
                CrystalReportsEngineAssemblyString = string.Format("CrystalDecisions.CrystalReports.Engine, Version={0}, Culture=neutral, PublicKeyToken={1}", CrystalReportsVersion, CrystalReportsPublicKeyToken);
            else
                CrystalReportsEngineAssemblyString = s;

            s = CrystalReportsSharedAssemblyString;
            if (!GetValueFromConfigurationManagerIfDefined("CrystalReports.Shared", ref s))
                CrystalReportsSharedAssemblyString = string.Format("CrystalDecisions.Shared, Version={0}, Culture=neutral, PublicKeyToken={1}", CrystalReportsVersion, CrystalReportsPublicKeyToken);
            else
                CrystalReportsSharedAssemblyString = s;
        }

        public static string CrystalReportsPublicKeyToken
        {
            get
            {
                return (string)WebForms.HttpContextInternal.Application["CrystalReportsPublicKeyToken"];
            }
            set
            {
                WebForms.HttpContextInternal.Application["CrystalReportsPublicKeyToken"] = value;
            }
        }

        public static string CrystalReportsVersion
        {
            get
            {
                return (string)WebForms.HttpContextInternal.Application["CrystalReportsVersion"];
            }
            set
            {
                WebForms.HttpContextInternal.Application["CrystalReportsVersion"] = value;
            }
        }

        public static string CrystalReportsWebAssemblyString
        {
            get
            {
                return (string)WebForms.HttpContextInternal.Application["CrystalReportsWebAssemblyString"];
            }
            set
            {
                WebForms.HttpContextInternal.Application["CrystalReportsWebAssemblyString"] = value;
            }
        }

        public static string CrystalReportsEngineAssemblyString
        {
            get
            {
                return (string)WebForms.HttpContextInternal.Application["CrystalReportsEngineAssemblyString"];
            }
            set
            {
                WebForms.HttpContextInternal.Application["CrystalReportsEngineAssemblyString"] = value;
            }
        }

        public static string CrystalReportsSharedAssemblyString
        {
            get
            {
                return (string)WebForms.HttpContextInternal.Application["CrystalReportsSharedAssemblyString"];
            }
            set
            {
                WebForms.HttpContextInternal.Application["CrystalReportsSharedAssemblyString"] = value;
            }
        }

        public static Assembly CrystalReportsWebAssembly
        {
            get
            {
                // Assembly.Load runs only while this slot is null. After that, the cached Assembly
                // is returned, so changing CrystalReportsWebAssemblyString later has no effect on
                // it.
                if (WebForms.HttpContextInternal.Application["CrystalReports.Web"] == null)
                {
                    WebForms.HttpContextInternal.Application["CrystalReports.Web"] = Assembly.Load(CrystalReportsWebAssemblyString);
                }
                return (Assembly)WebForms.HttpContextInternal.Application["CrystalReports.Web"];
            }
        }

        public static Assembly CrystalReportsSharedAssembly
        {
            get
            {
                if (WebForms.HttpContextInternal.Application["CrystalReports.Shared"] == null)
                {
                    WebForms.HttpContextInternal.Application["CrystalReports.Shared"] = Assembly.Load(CrystalReportsSharedAssemblyString);
                }
                return (Assembly)WebForms.HttpContextInternal.Application["CrystalReports.Shared"];
            }
        }

        public static Assembly CrystalReportsEngineAssembly
        {
            get
            {
                // Same load-once caching, under the CrystalReports.Engine slot.
                if (WebForms.HttpContextInternal.Application["CrystalReports.Engine"] == null)
                {
                    WebForms.HttpContextInternal.Application["CrystalReports.Engine"] = Assembly.Load(CrystalReportsEngineAssemblyString);
                }
                return (Assembly)WebForms.HttpContextInternal.Application["CrystalReports.Engine"];
            }
        }

        /// <summary>
        /// Returns true and overwrites defaultValue only when the key holds a non-empty string. A
        /// missing key or an empty value leaves defaultValue untouched and returns false, and the
        /// caller then stores its own default.
        /// </summary>
        private static bool GetValueFromConfigurationManagerIfDefined(string keyName, ref string defaultValue)
        {
            if (!String.IsNullOrEmpty(ConfigurationManager.AppSettings[keyName]))
            {
                defaultValue = ConfigurationManager.AppSettings[keyName];
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// The report is handled as object. The ExportFormatType enum is found in the Shared
        /// assembly by name and its PortableDocFormat value is taken. The report's ExportToStream
        /// is then invoked with that value and its result is cast to MemoryStream.
        /// </summary>
        public static MemoryStream ExportToPdfStream(object report)
        {
            object exportFormatType = ReflectionExecuter.GetEnumValues(CrystalReportsSharedAssembly.GetType("CrystalDecisions.Shared.ExportFormatType"), "PortableDocFormat")[0];
            return (MemoryStream)ReflectionExecuter.ExecuteMethod(report, "ExportToStream", typeof(Stream), exportFormatType);
        }

        /// <summary>
        /// Same path as ExportToPdfStream, selecting the Excel value instead.
        /// </summary>
        public static MemoryStream ExportToExcelStream(object report)
        {
            object exportFormatType = ReflectionExecuter.GetEnumValues(CrystalReportsSharedAssembly.GetType("CrystalDecisions.Shared.ExportFormatType"), "Excel")[0];
            return (MemoryStream)ReflectionExecuter.ExecuteMethod(report, "ExportToStream", typeof(Stream), exportFormatType);
        }

        /// <summary>
        /// Stops at the first parameter field whose Name matches, calls SetParameterValue with the
        /// matching spelling, and returns true. False means no field matched and nothing was set.
        /// </summary>
        public static bool ValorizeReportParameter(object oReportDocument, string parameterName, object parameterValue)
        {
            foreach (object param in (ArrayList)ReflectionExecuter.GetPropertyValue(oReportDocument, "ParameterFields", typeof(ArrayList), new Type[0], new ParameterModifier[0], new object[0]))
            {
                if ((string)ReflectionExecuter.GetPropertyValue(param, "Name", typeof(string), new Type[0], new ParameterModifier[0], new object[0]) == parameterName)
                {
                    ReflectionExecuter.ExecuteMethod(oReportDocument, "SetParameterValue", typeof(void), parameterName, parameterValue);
                    return true;
                }
                // Only the all-upper-case spelling is tried as a fallback, so customerId matches a
                // field named customerId or CUSTOMERID but not CustomerId.
                string normalizedComparer = parameterName.ToUpper();
                if ((string)ReflectionExecuter.GetPropertyValue(param, "Name", typeof(string), new Type[0], new ParameterModifier[0], new object[0]) == normalizedComparer)
                {
                    ReflectionExecuter.ExecuteMethod(oReportDocument, "SetParameterValue", typeof(void), normalizedComparer, parameterValue);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Reads Data Source, User ID and Password from a semicolon-separated key=value string and
        /// applies them to every entry in the report's DataSourceConnections, calling SetConnection
        /// first and then SetLogon. Keys match exactly and case-sensitively, so "data source" or a
        /// key with a leading space is ignored, and the value it would have set stays null and is
        /// passed on as null.
        /// </summary>
        public static void PatchReportConnectionString(string connectionString, object reportDocument)
        {
            string[] cStringProperties = connectionString.Split(';');
            string server = null;
            string user = null;
            string passwd = null;

            foreach (string cString in cStringProperties)
            {
                // Splitting on the first '=' only keeps values that contain '=' whole:
                // Password=ab=c yields ab=c. A repeated key overwrites the earlier value. A bare
                // Data Source, User ID or Password segment with no '=' gives a one-element array,
                // and reading propertiesKeyValue[1] then throws IndexOutOfRangeException.
                var propertiesKeyValue = cString.Split(new[] { '=' }, 2);

                if (propertiesKeyValue[0] == "Data Source")
                {
                    server = propertiesKeyValue[1];
                }
                if (propertiesKeyValue[0] == "User ID")
                {
                    user = propertiesKeyValue[1];
                }
                if (propertiesKeyValue[0] == "Password")
                {
                    passwd = propertiesKeyValue[1];
                }
            }

            foreach (object t in (System.Collections.CollectionBase)ReflectionExecuter.GetPropertyValue(reportDocument, "DataSourceConnections", typeof(System.Collections.CollectionBase), new Type[0], new ParameterModifier[0], new object[0]))
            {
                // Every connection gets the same server, user and password, with null as the
                // second SetConnection argument.
                ReflectionExecuter.ExecuteMethod(t, "SetConnection", typeof(void), server, null, user, passwd);
                ReflectionExecuter.ExecuteMethod(t, "SetLogon", typeof(void), user, passwd);
            }
        }
    }
}
