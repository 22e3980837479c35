namespace TDSStaging.Enums
{
    /// <summary>The staging row states that StagingReportDetails shows (IsCompleted/IsSuccess).</summary>
    public enum DataStatus
    {
        Pending,
        Error,
        Succeed
    }
}
