/*
 * Declares hooks that override security lookups per user and application: disallowed functions and
 * menus, user roles, role checks, a parameter per table and select text.
 */
using System.Data.Common;

namespace WebLibrary.Security
{
    public delegate string[] CustomDisallowedFunctionsDelegate(string userName, string applicationName);
    public delegate string[] CustomDisallowedMenuesDelegate(string userName, string applicationName);
    public delegate DbParameter CustomGetSecurityParameterDelegate(string tableName);
    public delegate string[] CustomGetUserRolesDelegate(string userName, string applicationName, string roleFilter, out string[] applications);
    /// <summary>
    /// The nullable result lets the hook return null as a third outcome besides true and false.
    /// </summary>
    public delegate bool? CustomIsUserInRoleDelegate(string userName, string roleName, string applicationName, out string[] applications);
    public delegate string CustomSecuritySelectDelegate(string userName, string applicationName);
}
