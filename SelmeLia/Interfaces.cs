namespace SelmeLia
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// What a record in the job's binary file tells of who holds it.
    /// </summary>
    public interface IBinaryFileItem
    {
        string User { get; set; }
        string MachineName { get; set; }
    }

    /// <summary>
    /// One item of a job (clause, section, schedule or the specification itself) that a user has
    /// checked out, or an action (such as a clause added under a system) not yet saved.
    /// </summary>
    public interface ICheckoutItem
    {
        Guid ID { get; set; }
        string Notation { get; set; }
        string Title { get; set; }
        bool UniversalOnly { get; set; }
        bool Success { get; set; }
        string User { get; set; }
        string MachineName { get; set; }
        string TypeIdentifier { get; set; }
        DateTime? LastModified { get; set; }
        int LockCount { get; set; }
        CheckoutAction ActionType { get; set; }
        bool Equals(ICheckoutItem other);
    }

    /// <summary>
    /// A checked-out item that stands for an entity of the job.
    /// </summary>
    public interface ICheckedoutEntity : ICheckoutItem
    {
        string PrimaryWorksectionCode { get; }
    }

    /// <summary>
    /// A flag that a user holds on a part of the job (an editor open, validation running ...).
    /// </summary>
    public interface IFlagItem
    {
        BinaryFlagType FlagType { get; set; }
        string User { get; set; }
        string MachineName { get; set; }
        DateTime TimeStamp { get; set; }
        bool IsExpired();
    }

    public enum CheckoutAction
    {
        None = 0,
        Add = 1,
        CheckedOut = 2,
        CheckoutAdd = 3
    }

    /// <summary>
    /// Types 1, 4, 8 and 9 (validation run, hidden, suppressed, outline to be copied) are job
    /// states rather than locks, and the list of locks leaves them out.
    /// </summary>
    public enum BinaryFlagType
    {
        ActiveUser = 0,
        Validate = 1,
        CheckedOut = 2,
        SpecCheckout = 3,
        ValidateHidden = 4,
        JobDetails = 5,
        SystemOutline = 6,
        SystemDocuments = 7,
        ValidateSuppressed = 8,
        MustCopyOutlineToRooms = 9,
        ValidatePoll = 10,
        Spaces = 11,
        PickLists = 12,
        JobDetailsAreOpen = 13,
        ContractInfoIsOpen = 14,
        DrawingsAndDocumentsAreOpen = 15,
        SpacePropertiesIsOpen = 16,
        GlossaryEditorOpen = 17,
        AbbreviationsEditorOpen = 18,
        LookupTableEditorOpen = 19,
        NBSrequirementsEditorOpen = 20,
        FileOwnership = 21,
        Job = 22,
        Space = 23,
        Section = 24,
        Classification = 25
    }

    /// <summary>
    /// Keeps, in a file beside the job, who has checked out or flagged which item of it, so that
    /// every copy of the program on the job sees the others.
    /// </summary>
    public interface IMultiplayerManager
    {
        /// <summary>
        /// Points the manager at a job and the user working on it, and registers that user as
        /// active on the job.
        /// </summary>
        void OpenSpecification(string specificationPath, string userId);
        void CloseSpecification();

        ICheckoutItem CreateCheckoutItem(Guid id, string notation);
        IEnumerable<ICheckoutItem> DoCheckout(IEnumerable<ICheckoutItem> items);
        IEnumerable<ICheckoutItem> DoCheckin(IEnumerable<ICheckoutItem> items, bool force);
        IEnumerable<ICheckoutItem> DoExclusiveCheckout(IEnumerable<ICheckoutItem> items);
        void DoExclusiveCheckin();

        ICheckoutItem GetItem(Guid id);
        IQueryable<ICheckoutItem> GetItems();
        IQueryable<ICheckoutItem> GetCheckedOutItems();
        IQueryable<ICheckoutItem> GetCheckedOutItems(IEnumerable<Guid> ids);
        IQueryable<ICheckoutItem> GetItemsByNotation(string notation, CheckoutAction action);
        ICheckoutItem GetCheckoutInformation(ICheckoutItem item);
        IEnumerable<ICheckoutItem> GetCheckoutInformation(IEnumerable<Guid> ids);
        IEnumerable<ICheckoutItem> GetAllCheckoutsForOtherUsers();
        IEnumerable<ICheckoutItem> GetAllCheckoutsForOtherUsers(IEnumerable<Guid> ids);
        IEnumerable<ICheckoutItem> GetAllCheckoutsForOtherUsers(string notation);
        IEnumerable<ICheckoutItem> GetAllCheckoutItemsForCurrentUser();

        IQueryable<ICheckoutItem> AddClause(Guid id, Guid parentId, string notation, string suffix, bool checkout);
        void RemoveClause(Guid id, Guid parentId, string notation);
        void RetypeEntity(Guid id, string suffix);
        string GetNextSuffix(string suffix);
        string GetLastTypeIndentifier(ICheckoutItem item);
        List<Tuple<Guid, Guid>> ConfirmActionItems(IEnumerable<Guid> ids);
        void CleanUpActionItems(IEnumerable<Guid> ids);

        bool CreateFlag(BinaryFlagType flagType, bool replaceExpired);
        IFlagItem GetFlag(BinaryFlagType flagType);
        IQueryable<IFlagItem> GetFlagItems();
        IEnumerable<IFlagItem> GetAllFlagsForOtherUsers();
        bool RemoveFlag(BinaryFlagType flagType);
        void RemoveFlags(IEnumerable<IFlagItem> flags);
        void RemoveActiveUser();
        void SuppressValidate(string userId, DateTime? timeStamp);
        void UnsuppressValidate();
        void SetValidateFlag(BinaryFlagType flagType, int timeOut, string userId, DateTime? timeStamp);
        void UnsetValidateFlag(BinaryFlagType flagType);
    }
}
