namespace SunFlower
{
    /// <summary>
    /// Fix the access of the ports
    /// </summary>
    internal enum PortStatus
    {
        /// <summary>
        /// As the first member this is 0, the default of any unset PortStatus.
        /// </summary>
        Indeterminate,
        Waiting, // Wait to write
        Write, // No wait to write
        Read, // Reading so wait to read
        Free, // port is free for use
        Error, // port has error
    }
}
