/*
 * Issues and checks encrypted tokens that carry a user id and an origin. CreateToken stamps issue
 * and expiry times and then encrypts the claims as a JWE with the shared key. ValidateToken
 * decrypts with the same key and rejects expired claims unless told to ignore expiry. RenewToken
 * chains the two to reissue a still-valid token.
 */
using System;
using System.Configuration;
using Jose;

namespace galnevex.SingleSession
{
    public class TokenManager
    {
        // The key the applications share, from the program's appSettings.
        private static readonly string KEY = ConfigurationManager.AppSettings["SingleSessionKey"];

        public static string CreateToken(int idUser, string source)
        {
            return CreateToken(idUser, source, 30);
        }

        public static string CreateToken(int idUser, string source, int expirationSeconds)
        {
            var jwtTimes = GetExpTime(expirationSeconds);

            var ssToken = new SingleSessionToken
            {
                IdUser = idUser,
                Origin = source,
                Exp = jwtTimes.Exp,
                Iat = jwtTimes.Iat
            };
            // PBES2 derives the key-wrapping key from KEY used as a password, and A128GCM both
            // encrypts and authenticates the payload.
            var token = JWT.Encode(ssToken, KEY, JweAlgorithm.PBES2_HS256_A128KW, JweEncryption.A128GCM);

            return token;
        }

        public static SingleSessionToken ValidateToken(string token, bool ignoreExpiracyDate = false)
        {
            SingleSessionToken claims = JWT.Decode<SingleSessionToken>(token, KEY);

            if (claims == null)
                return null;

            if (ignoreExpiracyDate == true)
                return claims;

            DateTime utcDate = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
            DateTime dataExpiracao = utcDate.AddSeconds(claims.Exp);
            // The token is rejected once the current UTC time passes the epoch plus Exp seconds.
            if (dataExpiracao < DateTime.UtcNow) return null;

            return claims;
        }

        public static string RenewToken(string token)
        {
            var claims = ValidateToken(token);
            // Yields null for an expired token; otherwise it returns a fresh token with the
            // default 30-second lifetime for the same user and origin.
            return claims == null ? null : CreateToken(claims.IdUser, claims.Origin);
        }

        public class JsonWebTokenTimes
        {
            public long Exp { get; set; }
            public long Iat { get; set; }
        }

        private static JsonWebTokenTimes GetExpTime(int expirationSeconds)
        {
            DateTime utcDate = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

            // For example, 1000.6 seconds after the epoch rounds to iat 1001, and a 30-second
            // lifetime then gives exp 1031.
            long iat = (long)Math.Round((DateTime.UtcNow - utcDate).TotalSeconds);
            long exp = iat + expirationSeconds;

            return new JsonWebTokenTimes() { Iat = iat, Exp = exp };
        }

        private static JsonWebTokenTimes GetExpTime()
        {
            // Uses the same calculation with a 60-second lifetime.
            return GetExpTime(60);
        }
    }
}
