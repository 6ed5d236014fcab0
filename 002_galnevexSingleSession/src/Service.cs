/*
 * Prepares storage for single-session tokens and answers role questions for users. Constructing a
 * Service creates the token table if it does not exist, and a static flag skips this check on
 * later constructions. GetConnection builds a new SQL Server connection factory on every call.
 * SingleSessionToken is the claim set that TokenManager encrypts and reads back.
 */
using System;
using System.Linq;
using ServiceStack.OrmLite;
using MilaLia.Core;
using System.Web;
using System.Web.Security;

namespace galnevex.SingleSession
{
    public class Service
    {
        /// <summary>
        /// This flag is static, so the table check runs once per process rather than once per
        /// instance. It is set only after the create succeeds, so a failed attempt is tried again
        /// on the next construction.
        /// </summary>
        static bool _dbInitialized = false;
        readonly string _connectionString = SQL.GetConnectionString(MilaLia.Core.Shared.BdItem.Main);

        public Service()
        {
            CheckDB();
        }

        private void CheckDB()
        {
            if (_dbInitialized)
                return;

            try
            {
                using (var db = GetConnection().OpenDbConnection())
                {
                    db.CreateTableIfNotExists<Entities.TokenSessaoUnica>();
                }

                _dbInitialized = true;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        public OrmLiteConnectionFactory GetConnection()
        {
            return new OrmLiteConnectionFactory(_connectionString, SqlServerDialect.Provider);
        }

        /// <summary>
        /// Verifica se o username passado como parâmetro tem algum dos perfis 'especiais' (que não precisam de password para entrar.
        /// </summary>
        public static bool ShouldAskForPassword(string userName)
        {
            var perfisAceites = new string[] { "Supervisor", "Administrativo", "Pessoal Administrativo", "C. Administrativo" };
            var userRoles = Roles.GetRolesForUser(userName);

            // This returns false as soon as any of the user's roles exactly equals one of the
            // listed names. A user holding "Supervisor" gets false, and a user with no roles at
            // all gets true.
            return (!userRoles.Any(x => perfisAceites.Any(z => z == x)));
        }


        public static bool IsCurrentUserSupervisor()
        {
            return Roles.IsUserInRole("Supervisor");
        }
    }

    public class SingleSessionToken
    {
        public int IdUser { get; set; }
        public string Origin { get; set; }
        /// <summary>
        /// Exp and Iat are counts of seconds since the Unix epoch, as produced by
        /// TokenManager.GetExpTime.
        /// </summary>
        public long Exp { get; set; }
        public long Iat { get; set; }
    }
}
