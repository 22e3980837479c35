namespace BrasatiaException
{
    /// <summary>
    /// Carries the outcome of a database call: "Success" or "Failed" in Message, the server's
    /// text in DatabaseError and the key of the last inserted row in InsertedId.
    /// </summary>
    public class BrasatiaException
    {
        private static BrasatiaException sharedObject;

        public string DatabaseError { get; set; }
        public string Message { get; set; }
        public long InsertedId { get; set; }

        /// <summary>
        /// A fresh object for one call, as Party_BLL.InsertPartyMaster hands to its caller.
        /// </summary>
        public static BrasatiaException getNewObject()
        {
            return new BrasatiaException();
        }

        /// <summary>
        /// The one object shared by the query builders and clsMySQLDatabaseUtil.
        /// </summary>
        public static BrasatiaException getObject()
        {
            if (sharedObject == null)
                sharedObject = new BrasatiaException();
            return sharedObject;
        }
    }
}
