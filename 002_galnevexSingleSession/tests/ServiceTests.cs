/*
 * Tests the single-session Service against the Main database. Constructing Service creates the
 * TokenSessaoUnica table, and a later construction does not recreate it once the table is dropped.
 * ShouldAskForPassword is checked for a fresh user, both before and after that user joins a
 * Supervisor profile of the CIBE application.
 */
using System.Linq;
using MilaLia.Core;
using MilaLia.Core.Shared;
using Xunit;

namespace galnevex.SingleSession.Tests
{
    public class ServiceTests
    {
        static string[] Columns()
        {
            // Reads the table's column names in ordinal order, and gives an empty array once the
            // table is gone.
            return SQL.Q(BdItem.Main, "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @t ORDER BY ORDINAL_POSITION",
                SQL.Parameter("t", "TokenSessaoUnica")).Rows.Cast<System.Data.DataRow>().Select(r => (string)r[0]).ToArray();
        }

        [Fact]
        public void FirstServiceCreatesTokenTableAndLaterOnesDoNotTryAgain()
        {
            SQL.X(BdItem.Main, "DROP TABLE IF EXISTS TokenSessaoUnica");
            new Service();
            Assert.Equal(new[] { "Id", "IdUtilizador", "Token", "ModifiedOn" }, Columns());

            // A plain DROP is enough here because the first Service created the table; the empty
            // column list then shows that the second Service skipped creation.
            SQL.X(BdItem.Main, "DROP TABLE TokenSessaoUnica");
            new Service();
            Assert.Empty(Columns());
        }

        [Fact]
        public void PasswordIsAskedUnlessTheUserHasAnAdministrativeProfile()
        {
            var login = "u" + System.Guid.NewGuid().ToString("N").Substring(0, 12);
            SQL.X(BdItem.Main, "IF NOT EXISTS (SELECT * FROM Aplicacao WHERE Nome = 'CIBE') INSERT INTO Aplicacao (Nome) VALUES ('CIBE')");
            SQL.X(BdItem.Main, "INSERT INTO Utilizador (Login) VALUES (@login)", SQL.Parameter("login", login));
            Assert.True(Service.ShouldAskForPassword(login));

            // LAST_INSERT_ID gives the key of the profile inserted by the first statement of this
            // batch, which links the new user to it.
            SQL.X(BdItem.Main, "INSERT INTO PerfilDaAplicacao (FK_Aplicacao, Nome) SELECT MIN(PK_Aplicacao), 'Supervisor' FROM Aplicacao WHERE Nome = 'CIBE'; " +
                "INSERT INTO UtilizadorNoPerfil (FK_Utilizador, FK_PerfilDaAplicacao) SELECT PK_Utilizador, LAST_INSERT_ID() FROM Utilizador WHERE Login = @login",
                SQL.Parameter("login", login));
            Assert.False(Service.ShouldAskForPassword(login));
        }
    }
}
