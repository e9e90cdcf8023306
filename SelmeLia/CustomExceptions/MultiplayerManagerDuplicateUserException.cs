/*
 * Exception for a duplicate user, built bare or with a message passed to the base class.
 */
namespace SelmeLia.CustomExceptions
{
    using System;

    public class MultiplayerManagerDuplicateUserException : Exception
    {
        public MultiplayerManagerDuplicateUserException()
        { }

        public MultiplayerManagerDuplicateUserException(String message) : base(message)
        { }
    }
}
