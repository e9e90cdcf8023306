namespace SelmeLia
{
    using System;

    /// <summary>
    /// The job's binary file (who holds what) cannot be read or written.
    /// </summary>
    public class CannotAccessBinaryLocationException : Exception
    {
        public CannotAccessBinaryLocationException(string message, Exception innerException) : base(message, innerException)
        { }
    }
}
