namespace Json_FVUDetails
{
    /// <summary>
    /// The filer's profile as the portal returns it: the same fields, of the same types, as the
    /// upload data that ValidateFVU copies it into.
    /// </summary>
    public class Data : Json_FVU_PostData.Data
    {
    }
}
