/*
 * Serializable records for item checkouts, actions on items and timed flags, each tagged with a
 * user and machine name. CheckoutItem and its ActionItem subtype compare equal and hash only by ID
 * and action type, so records of the same item with different actions stay distinct in hashed
 * collections. FlagItem stamps its creation time and counts as expired once more than TimeOut
 * minutes have passed since it. ActiveUserFlag adds the current process ID and a user-scope
 * environment variable value.
 */
namespace SelmeLia
{
    using System;

    [Serializable]
    public class CheckoutItem : ICheckoutItem, SelmeLia.IBinaryFileItem
    {
        public System.Guid ID { get; set; }

        public string Notation { get; set; }
        public string Title { get; set; }
        public bool UniversalOnly { get; set; }
        public bool Success { get; set; }

        public string User { get; set; }
        public string MachineName { get; set; }

        public string TypeIdentifier { get; set; }

        public DateTime? LastModified { get; set; }

        public int LockCount { get; set; }

        public CheckoutAction ActionType { get; set; }

        /// <summary>
        /// A new item starts as checked out and unsuccessful, with a lock count of zero, no
        /// modification time and an empty type identifier.
        /// </summary>
        public CheckoutItem(Guid itemId, string notation, string userID, string machineId)
        {
            this.ID = itemId;
            this.LastModified = null;
            this.Success = false;
            this.LockCount = 0;
            this.TypeIdentifier = string.Empty;
            this.UniversalOnly = false;

            this.Notation = notation;
            this.User = userID;
            this.MachineName = machineId;
            this.ActionType = CheckoutAction.CheckedOut;
        }
        /// <summary>
        /// A null or non-CheckoutItem argument returns false; otherwise overload resolution picks
        /// Equals(ICheckoutItem), so both paths share one rule.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }

            CheckoutItem ci = obj as CheckoutItem;
            if (ci == null)
            {
                return false;
            }

            return this.Equals(ci);
        }
        /// <summary>
        /// Hashing is by ID and action, matching equality, so equal records land in the same hash
        /// bucket.
        /// </summary>
        public override int GetHashCode()
        {
            // Unchecked lets the multiply wrap instead of throwing if the build checks arithmetic
            // overflow.
            return unchecked((this.ID.GetHashCode() * 397) ^ this.ActionType.GetHashCode());
        }
        public bool Equals(ICheckoutItem other)
        {
            if (other == null)
            {
                return false;
            }

            // Notation, user and machine are ignored, so two users' CheckedOut records for one ID
            // compare equal.
            return this.ID.Equals(other.ID) && this.ActionType == other.ActionType;
        }
    }
    [Serializable]
    public class ActionItem : CheckoutItem
    {
        public Guid ParentSystemId { get; set; }
        public bool isLinkToExistingClause { get; set; }

        public ActionItem(Guid itemId, string notation, string userID, string machineId, CheckoutAction action, Guid parentSystem)
            : base(itemId, notation, userID, machineId)
        {
            this.ParentSystemId = parentSystem;
            // This must follow the base constructor, which has already set ActionType to
            // CheckedOut.
            this.ActionType = action;
        }
    }

    [Serializable]
    public class FlagItem: IFlagItem, SelmeLia.IBinaryFileItem
    {
        public BinaryFlagType FlagType { get; set; }
        public string User { get; set; }
        public string MachineName { get; set; }
        public DateTime TimeStamp { get; set; }

        public int InstanceCount { get; set; }
        public int TimeOut { get; set; }

        /// <summary>
        /// Takes the local current time as the time stamp.
        /// </summary>
        public FlagItem(BinaryFlagType flagtype, string userID, string machineId)
            : this(flagtype, userID, machineId, DateTime.Now)
        {
        }

        public FlagItem(BinaryFlagType flagtype, string userID, string machineId, DateTime timestamp)
        {
            this.FlagType = flagtype;
            this.User = userID;
            this.MachineName = machineId;
            this.TimeStamp = timestamp;
            // TimeOut is in minutes, as IsExpired reads it; the instance count starts at one.
            this.TimeOut = 5;
            this.InstanceCount = 1;
        }

        /// <summary>
        /// With a time stamp of 10:00 and TimeOut 5, the flag is not expired at exactly 10:05,
        /// because the comparison is strict, but is expired one second later.
        /// </summary>
        public bool IsExpired()
        {
            TimeSpan TS = DateTime.Now.Subtract(this.TimeStamp);
            return TS.TotalMinutes > this.TimeOut;
        }
    }
    [Serializable]
    public class ActiveUserFlag : FlagItem
    {
        public string EnvironmentID { get; private set; }
        public int ProcessID { get; private set; }

        public ActiveUserFlag(BinaryFlagType flagtype, string userID, string machineId)
            : base(flagtype, userID, machineId, DateTime.Now)
        {
            // This is null when the variable is not set for the current user.
            this.EnvironmentID = System.Environment.GetEnvironmentVariable("UniqueUserID", System.EnvironmentVariableTarget.User);
            this.ProcessID = System.Diagnostics.Process.GetCurrentProcess().Id;
        }
    }
}
