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
            return SQL.Q(BdItem.Main, "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @t ORDER BY ORDINAL_POSITION",
                SQL.Parameter("t", "TokenSessaoUnica")).Rows.Cast<System.Data.DataRow>().Select(r => (string)r[0]).ToArray();
        }

        [Fact]
        public void FirstServiceCreatesTokenTableAndLaterOnesDoNotTryAgain()
        {
            SQL.X(BdItem.Main, "DROP TABLE IF EXISTS TokenSessaoUnica");
            new Service();
            Assert.Equal(new[] { "Id", "IdUtilizador", "Token", "ModifiedOn" }, Columns());

            SQL.X(BdItem.Main, "DROP TABLE TokenSessaoUnica");
            new Service();
            Assert.Empty(Columns());
        }
    }
}
