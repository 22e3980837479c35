namespace Json_FVU_Otp
{
    /// <summary>
    /// A portal message, as in the OTP check reply.
    /// </summary>
    public class Message : JsonUploadOTP.Message
    {
    }
}
