// Stand-in for DevOne.Security.Cryptography.BCrypt: BCryptHelper, handing on to BCrypt.Net-Next.
namespace DevOne.Security.Cryptography.BCrypt
{
    public static class BCryptHelper
    {
        /// <summary>Hashes the password with a new salt of the given work factor (log2 of the rounds).</summary>
        public static string HashPassword(string password, int workFactor)
        {
            return global::BCrypt.Net.BCrypt.HashPassword(password, workFactor);
        }

        /// <summary>True when the password matches the stored hash.</summary>
        public static bool CheckPassword(string plaintext, string hashed)
        {
            return global::BCrypt.Net.BCrypt.Verify(plaintext, hashed);
        }
    }
}
