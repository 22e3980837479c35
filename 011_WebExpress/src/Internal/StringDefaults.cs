namespace WebExpress.Internal
{
    sealed class StringDefaults
    {
        public StringDefaults()
        {   
        }
        /// <summary>
        /// Static, so one value is shared across the whole process.
        /// </summary>
        private static string lastPass = string.Empty;

        /// <summary>
        /// The machine's hash: an upper-case hex SHA-256 of what identifies this machine (its name,
        /// its processor count and its operating system); in hybrid form the signed-in user is
        /// hashed in too. The last value made is kept in lastPass.
        /// </summary>
        public static string Execute(bool isHybrid)
        {
            string plain = System.Environment.MachineName + "|" + System.Environment.ProcessorCount + "|" + System.Environment.OSVersion.Platform;
            if (isHybrid)
            {
                plain += "|" + System.Environment.UserName;
            }
            using (var sha = System.Security.Cryptography.SHA256.Create())
            {
                byte[] hash = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(plain));
                lastPass = System.BitConverter.ToString(hash).Replace("-", "");
            }
            return lastPass;
        }

        public static string Execute()
        {
            return Execute(false);
        }
    }
}
