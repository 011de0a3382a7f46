// Stand-in for WebMatrix.WebData's WebSecurity (not served): the account members that 005's campus
// app calls. Accounts live in the app's own tables: a user table (name and id columns given to
// InitializeDatabaseConnection) and webpages_Membership, which keeps a salted PBKDF2 hash of each
// password. Login sets ASP.NET's forms-authentication cookie.
using System;
using System.Configuration;
using System.Data.Common;
using System.Linq;
using System.Security.Cryptography;
using System.Web.Security;

namespace WebMatrix.WebData
{
    public static class WebSecurity
    {
        static ConnectionStringSettings connection;
        static string userTable, userIdColumn, userNameColumn;

        /// <summary>Names the connection string and the user table; the tables must exist (autoCreateTables is not done here).</summary>
        public static void InitializeDatabaseConnection(string connectionStringName, string userTableName, string userIdColumn, string userNameColumn, bool autoCreateTables)
        {
            connection = ConfigurationManager.ConnectionStrings[connectionStringName];
            userTable = userTableName;
            WebSecurity.userIdColumn = userIdColumn;
            WebSecurity.userNameColumn = userNameColumn;
        }

        /// <summary>Adds the user row and its membership row; throws when the name is taken.</summary>
        public static string CreateUserAndAccount(string userName, string password, object propertyValues = null, bool requireConfirmationToken = false)
        {
            using (var db = Open())
            {
                if (UserId(db, userName) != null)
                    throw new MembershipCreateUserException(MembershipCreateStatus.DuplicateUserName);
                Execute(db, $"INSERT INTO {userTable} ({userNameColumn}) VALUES (@p0)", userName);
                Execute(db, "INSERT INTO webpages_Membership (UserId, CreateDate, IsConfirmed, PasswordFailuresSinceLastSuccess, Password, PasswordChangedDate, PasswordSalt) VALUES (@p0, @p1, @p2, 0, @p3, @p1, '')",
                    UserId(db, userName), DateTime.UtcNow, !requireConfirmationToken, HashPassword(password));
            }
            // Always returns null and ignores propertyValues, unlike WebMatrix, which writes those
            // values into the user row and returns a confirmation token when
            // requireConfirmationToken is true.
            return null;
        }

        /// <summary>Signs the user in with a forms-authentication cookie when the password matches.</summary>
        public static bool Login(string userName, string password, bool persistCookie = false)
        {
            using (var db = Open())
            {
                var id = UserId(db, userName);
                var hash = id == null ? null : Scalar(db, "SELECT Password FROM webpages_Membership WHERE UserId = @p0 AND IsConfirmed <> 0", id) as string;
                // A wrong password only returns false here, whereas WebMatrix's membership
                // provider also counts the failure in PasswordFailuresSinceLastSuccess and clears
                // the count on a success.
                if (hash == null || !VerifyPassword(hash, password ?? ""))
                    return false;
            }
            FormsAuthentication.SetAuthCookie(userName, persistCookie);
            return true;
        }

        public static void Logout()
        {
            FormsAuthentication.SignOut();
        }

        internal static DbConnection Open()
        {
            if (connection == null)
                throw new InvalidOperationException("WebSecurity.InitializeDatabaseConnection has not been called.");
            var db = DbProviderFactories.GetFactory(connection.ProviderName).CreateConnection();
            db.ConnectionString = connection.ConnectionString;
            db.Open();
            return db;
        }

        internal static object UserId(DbConnection db, string userName)
        {
            return Scalar(db, $"SELECT {userIdColumn} FROM {userTable} WHERE {userNameColumn} = @p0", userName);
        }

        internal static object Scalar(DbConnection db, string sql, params object[] values)
        {
            using (var command = Command(db, sql, values))
            {
                var value = command.ExecuteScalar();
                return value is DBNull ? null : value;
            }
        }

        static void Execute(DbConnection db, string sql, params object[] values)
        {
            using (var command = Command(db, sql, values))
                command.ExecuteNonQuery();
        }

        internal static DbCommand Command(DbConnection db, string sql, object[] values)
        {
            var command = db.CreateCommand();
            command.CommandText = sql;
            for (int i = 0; i < values.Length; i++)
            {
                var parameter = command.CreateParameter();
                parameter.ParameterName = "@p" + i;
                parameter.Value = values[i];
                command.Parameters.Add(parameter);
            }
            return command;
        }

        static string HashPassword(string password)
        {
            var salt = new byte[16];
            using (var random = RandomNumberGenerator.Create())
                random.GetBytes(salt);
            using (var pbkdf2 = new Rfc2898DeriveBytes(password, salt, 1000))
                return Convert.ToBase64String(salt.Concat(pbkdf2.GetBytes(32)).ToArray());
        }

        static bool VerifyPassword(string hash, string password)
        {
            var stored = Convert.FromBase64String(hash);
            using (var pbkdf2 = new Rfc2898DeriveBytes(password, stored.Take(16).ToArray(), 1000))
                return pbkdf2.GetBytes(32).SequenceEqual(stored.Skip(16));
        }
    }
}
