namespace JalroTro
{
    /// <summary>
    /// The component JalroTro logs as. clsLog takes it as the frame argument: the stack depth of the code that
    /// logs, which is 3 for a direct call.
    /// </summary>
    public enum eComponent
    {
        TelsaIVR = 3,
    }
}
