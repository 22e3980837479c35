/*
 * Checks BasicAuth's machine hash. Passing the signed-in user name and -h yields a 64-digit
 * upper-case hex value, and each new instance gives the same value. A wrong user or an empty
 * argument list makes construction throw, and a missing -h makes either hash method throw.
 */
using System;
using WebExpress;
using Xunit;

namespace WebExpressTests
{
    // Job 11: the machine hash that the licence code asks for, and the checks in front of it.
    public class BasicAuthTests
    {
        [Fact]
        public void SignedInUserWithHashFlagGetsAStableMachineHash()
        {
            string hash = new BasicAuth(new[] { Environment.UserName, "-h" }).getHashType();
            Assert.Matches("^[0-9A-F]{64}$", hash);
            Assert.Equal(hash, new BasicAuth(new[] { Environment.UserName, "-h" }).getHashType());
            // With the extra "-hy" arguments, getHashType gives another value, while
            // getHashTypeNew still returns the plain -h hash.
            var hybrid = new BasicAuth(new[] { Environment.UserName, "-h", "", "-hy" });
            Assert.NotEqual(hash, hybrid.getHashType());
            Assert.Equal(hash, hybrid.getHashTypeNew());
        }

        [Fact]
        public void RefusesAnotherUserNoArgumentsAndAMissingHashFlag()
        {
            Assert.ThrowsAny<Exception>(() => new BasicAuth(new[] { Environment.UserName + "x", "-h" }));
            Assert.ThrowsAny<Exception>(() => new BasicAuth(new string[0]));
            var plain = new BasicAuth(Environment.UserName);
            Assert.ThrowsAny<Exception>(() => plain.getHashType());
            Assert.ThrowsAny<Exception>(() => plain.getHashTypeNew());
        }
    }
}
