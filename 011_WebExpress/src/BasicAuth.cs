using WebExpress.Internal;
using System;

namespace WebExpress
{
    /// <summary>
    /// This 'BasicAuth' class creates an object that can use plain authentication given via commandline, and convert it to
    /// a hash value, optionally in hybrid form.
    /// </summary>
    public class BasicAuth
    {
        bool useHashType = false;
        bool isHybrid = false;

        /// <summary>
        /// Constructor for the 'BasicAuth' object that takes a array of string as a parameter.
        /// </summary>
        /// <param name="args">
        /// Takes in a string array of commandline arguments.
        /// </param>
        public BasicAuth(string[] args)
        {
            // A null args array fails here with NullReferenceException before any check.
            if (args.Length == 0)
            {
                throw new Exception(ResourceStrings.K21);
            }

            // Ordinal, case-sensitive comparison: the name must match the signed-in user exactly,
            // letter case included.
            if (Environment.UserName != args[0])
            {
                throw new Exception(ResourceStrings.K54);
            }

            // Hashing is on only when the second argument is exactly "-h"; a single argument
            // leaves it off.
            useHashType = args.Length > 1 && args[1] == "-h";

            if (args.Length > 3)
            {
                // The third argument is never read; "-hy" counts only in fourth position, even
                // without "-h".
                if (args[3] == "-hy")
                {
                    isHybrid = true;
                }
            }
        }

        /// <summary>
        /// The form the licence code calls: one argument, the user name.
        /// </summary>
        public BasicAuth(string arg) : this(new string[] { arg })
        {
        }

        /// <summary>
        /// getHashType extracts the hash value from a plain text.
        /// </summary>
        /// <returns> 
        /// A string with the extracted hash value.
        /// </returns>
        /// <exception cref="InvalidOperationException">
        /// Throws a InvalidOperationException exception if hashing was not requested.
        /// </exception>
        public string getHashType()
        {
            if (!useHashType)
            {
                throw new InvalidOperationException(ResourceStrings.K2);
            }

            return StringDefaults.Execute(isHybrid);
        }

        /// <summary>
        /// getHashTypeNew extracts the hash value from a plain text.
        /// </summary>
        /// <returns> 
        /// A string with the extracted hash value.
        /// </returns>
        /// <exception cref="InvalidOperationException">
        /// Throws a InvalidOperationException exception if hashing was not requested.
        /// </exception>
        public string getHashTypeNew()
        {
            if (!useHashType)
            {
                throw new InvalidOperationException(ResourceStrings.K2);
            }

            // Unlike getHashType, this ignores the "-hy" setting.
            return StringDefaults.Execute();
        }
    }
}
