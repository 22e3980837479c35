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
    }
}
