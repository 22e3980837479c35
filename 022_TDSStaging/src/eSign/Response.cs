namespace eSign
{
    /// <summary>The outcome of a Sign call.</summary>
    public class Response
    {
        public bool Result { get; set; }
        public string Error_Detail { get; set; }
        public string OutputFile { get; set; }
    }
}
