// Stand-in for WebMatrix.WebData's SimpleRoleProvider (not served): ASP.NET's role manager asks it
// for a user's roles, read from webpages_Roles and webpages_UsersInRoles over the connection that
// WebSecurity.InitializeDatabaseConnection names. Roles are only read here.
using System;
using System.Collections.Generic;
using System.Web.Security;

namespace WebMatrix.WebData
{
    public class SimpleRoleProvider : RoleProvider
    {
        public override string ApplicationName { get; set; }

        public override string[] GetRolesForUser(string username)
        {
            var roles = new List<string>();
            using (var db = WebSecurity.Open())
            {
                var id = WebSecurity.UserId(db, username);
                using (var command = WebSecurity.Command(db, "SELECT r.RoleName FROM webpages_Roles r JOIN webpages_UsersInRoles u ON u.RoleId = r.RoleId WHERE u.UserId = @p0", new[] { id ?? -1 }))
                using (var reader = command.ExecuteReader())
                    while (reader.Read())
                        roles.Add(reader.GetString(0));
            }
            return roles.ToArray();
        }

        public override bool IsUserInRole(string username, string roleName)
        {
            return Array.IndexOf(GetRolesForUser(username), roleName) >= 0;
        }

        /// <summary>
        /// Each role change or listing method here, and RoleExists, throws NotSupportedException,
        /// whereas WebMatrix's SimpleRoleProvider carries them out against webpages_Roles and
        /// webpages_UsersInRoles.
        /// </summary>
        public override void AddUsersToRoles(string[] usernames, string[] roleNames) { throw new NotSupportedException(); }
        public override void CreateRole(string roleName) { throw new NotSupportedException(); }
        public override bool DeleteRole(string roleName, bool throwOnPopulatedRole) { throw new NotSupportedException(); }
        public override string[] FindUsersInRole(string roleName, string usernameToMatch) { throw new NotSupportedException(); }
        public override string[] GetAllRoles() { throw new NotSupportedException(); }
        public override string[] GetUsersInRole(string roleName) { throw new NotSupportedException(); }
        public override void RemoveUsersFromRoles(string[] usernames, string[] roleNames) { throw new NotSupportedException(); }
        public override bool RoleExists(string roleName) { throw new NotSupportedException(); }
    }
}
