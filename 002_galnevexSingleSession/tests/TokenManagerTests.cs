/*
 * Tests TokenManager round trips. A created token validates back to its user id and origin, with
 * Exp 30 after Iat. A negative lifetime gives null unless expiry is ignored, and a changed
 * ciphertext throws. Renewal keeps user and origin with a fresh lifetime, but gives null for an
 * expired token.
 */
using Jose;
using Xunit;

namespace galnevex.SingleSession.Tests
{
    public class TokenManagerTests
    {
        public TokenManagerTests()
        {
            // xUnit builds a new instance for each test, so the A128GCM handler is registered
            // before every test runs.
            MonoAesGcm.JoseGcm.Register();
        }

        [Fact]
        public void CreatedTokenValidatesWithItsUserAndOrigin()
        {
            var claims = TokenManager.ValidateToken(TokenManager.CreateToken(42, "Inventario"));
            Assert.Equal(42, claims.IdUser);
            Assert.Equal("Inventario", claims.Origin);
            Assert.Equal(claims.Iat + 30, claims.Exp);
        }

        [Fact]
        public void ExpiredTokenIsNullUnlessExpiryIgnored()
        {
            var token = TokenManager.CreateToken(7, "CIBE", -5);
            Assert.Null(TokenManager.ValidateToken(token));
            Assert.Equal(7, TokenManager.ValidateToken(token, ignoreExpiracyDate: true).IdUser);
        }

        [Fact]
        public void TamperedTokenThrows()
        {
            var parts = TokenManager.CreateToken(1, "CIBE").Split('.');
            // A compact JWE has five dot-separated parts, and index 3 is the ciphertext; changing
            // its first character makes GCM authentication fail.
            parts[3] = (parts[3][0] == 'A' ? "B" : "A") + parts[3].Substring(1);
            Assert.ThrowsAny<JoseException>(() => TokenManager.ValidateToken(string.Join(".", parts)));
        }

        [Fact]
        public void RenewedTokenKeepsUserAndOriginWithFreshLifetime()
        {
            var renewed = TokenManager.ValidateToken(TokenManager.RenewToken(TokenManager.CreateToken(9, "CIBE", 2)));
            Assert.Equal(9, renewed.IdUser);
            Assert.Equal("CIBE", renewed.Origin);
            Assert.Equal(renewed.Iat + 30, renewed.Exp);
            Assert.Null(TokenManager.RenewToken(TokenManager.CreateToken(9, "CIBE", -5)));
        }
    }
}
