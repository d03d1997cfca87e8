namespace DorsaVel
{
    /// <summary>
    /// Result codes of the Talsalia drivers. 002 names success RCPC_OK and 007 names it MM_OK.
    /// </summary>
    public enum RCPC
    {
        RCPC_OK = 0,
        MM_OK = RCPC_OK
    }
}
