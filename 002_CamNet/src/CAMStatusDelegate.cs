namespace CamNet
{
    public delegate void AFStatusDelegate( AF_STATUS AfStatus );

    /// <summary>
    /// FINISH is 0 and IDLE is -1, so order does not follow the numbers.
    /// </summary>
    public enum AF_STATUS
    {
        AF_STATUS_IDLE = -1,
        AF_STATUS_START = 1,
        AF_STATUS_FINISH = 0
    }
}
