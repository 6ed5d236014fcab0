/*
 * Maps a dbo table row holding a user id, a single-session token string and when it was last
 * modified; Id is generated by the database.
 */
using ServiceStack.DataAnnotations;
using System;
using ServiceStack.OrmLite;

namespace galnevex.SingleSession.Entities
{
    [Schema("dbo")]
    public class TokenSessaoUnica
    {
        [PrimaryKey]
        [AutoIncrement]
        public int Id { get; set; }
        public int IdUtilizador { get; set; }
        public string Token { get; set; }
        public DateTime ModifiedOn { get; set; }
    }
}
