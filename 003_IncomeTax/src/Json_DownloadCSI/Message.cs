namespace Json_DownloadCSI
{
    /// <summary>
    /// A portal message, as in the OTP check reply.
    /// </summary>
    public class Message : JsonUploadOTP.Message
    {
    }
}
