namespace SelmeLia
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using System.Runtime.Serialization;
    using System.Runtime.Serialization.Formatters.Binary;
    using System.Threading;
    using SelmeLia.CustomExceptions;

    /// <summary>
    /// Keeps the checkouts, unsaved actions and flags of a job in one binary file beside it
    /// (A1.spex has A1.binary). Every call reads the file under an exclusive lock, so the copies of
    /// the program working on one job, on one machine or several, see each other's records.
    /// </summary>
    public class BinaryMultiplayerManager : IMultiplayerManager
    {
        private const string BinaryExtension = ".binary";
        private const int AccessTimeoutMilliseconds = 10000;
        private const int NeverExpires = int.MaxValue;

        /// <summary>
        /// Flags that tell a state of the job rather than a lock; they stay when their holder
        /// closes the job.
        /// </summary>
        private static readonly BinaryFlagType[] JobStateFlags = { BinaryFlagType.ValidateHidden, BinaryFlagType.ValidateSuppressed, BinaryFlagType.MustCopyOutlineToRooms };

        private readonly string _machineName = Environment.MachineName;
        private readonly int _processId = Process.GetCurrentProcess().Id;
        private string _binaryPath;
        private string _user;

        [Serializable]
        private class BinaryFileContent
        {
            public List<CheckoutItem> Items = new List<CheckoutItem>();
            public List<FlagItem> Flags = new List<FlagItem>();
        }

        #region Job

        public void OpenSpecification(string specificationPath, string userId)
        {
            string binaryPath;
            try
            {
                string fullPath = Path.GetFullPath(specificationPath);
                binaryPath = Path.Combine(Path.GetDirectoryName(fullPath), Path.GetFileNameWithoutExtension(fullPath) + BinaryExtension);
            }
            catch (Exception ex) when (ex is ArgumentException || ex is NotSupportedException || ex is PathTooLongException)
            {
                throw new CannotAccessBinaryLocationException("No multiplayer file for the job " + specificationPath, ex);
            }
            string user = userId ?? string.Empty;

            Access(binaryPath, true, content =>
            {
                // Sessions on this machine whose program is gone leave their active-user flag
                // behind; those are dropped, any other session of the same (signed-in) user is a
                // duplicate.
                content.Flags.RemoveAll(f => f is ActiveUserFlag a && a.MachineName == _machineName && !IsRunning(a.ProcessID));
                ActiveUserFlag other = content.Flags.OfType<ActiveUserFlag>()
                    .FirstOrDefault(a => a.User == user && (a.MachineName != _machineName || a.ProcessID != _processId));
                if (other != null && user.Length > 0)
                {
                    throw new MultiplayerManagerDuplicateUserException(
                        string.Format("{0} already has this job open on {1}.", user, other.MachineName));
                }

                if (!content.Flags.OfType<ActiveUserFlag>().Any(a => a.User == user && a.MachineName == _machineName))
                {
                    content.Flags.Add(new ActiveUserFlag(BinaryFlagType.ActiveUser, user, _machineName) { TimeOut = NeverExpires });
                }
                return true;
            });

            _binaryPath = binaryPath;
            _user = user;
        }

        /// <summary>
        /// Releases what this user holds on the job and forgets it. The file goes when no active
        /// user is left on the job.
        /// </summary>
        public void CloseSpecification()
        {
            if (_binaryPath == null)
            {
                return;
            }

            bool lastUser = Write(content =>
            {
                content.Items.RemoveAll(IsMine);
                content.Flags.RemoveAll(f => IsMine(f) && !(f is ActiveUserFlag) && !JobStateFlags.Contains(f.FlagType));
                return !content.Flags.OfType<ActiveUserFlag>().Any();
            });
            if (lastUser)
            {
                File.Delete(_binaryPath);
            }

            _binaryPath = null;
        }

        public void RemoveActiveUser()
        {
            if (_binaryPath == null)
            {
                return;
            }

            Write(content => content.Flags.RemoveAll(f => f is ActiveUserFlag a && IsMine(a) && a.ProcessID == _processId));
        }

        #endregion

        #region Checkouts

        public ICheckoutItem CreateCheckoutItem(Guid id, string notation)
        {
            return new CheckoutItem(id, notation, _user, _machineName);
        }

        /// <summary>
        /// Each item is checked out unless someone else holds it; checking out again what one
        /// already holds counts one more lock. Every item passed in is given back, carrying the
        /// holder's details and Success when the caller now holds it.
        /// </summary>
        public IEnumerable<ICheckoutItem> DoCheckout(IEnumerable<ICheckoutItem> items)
        {
            List<ICheckoutItem> list = items.ToList();
            Write(content =>
            {
                list.ForEach(item => Checkout(content, item));
                return true;
            });
            return list;
        }

        /// <summary>
        /// Each item held by this user loses one lock and is released with the last; force
        /// releases the item whoever holds it. Every item passed in is given back as the file
        /// now holds it (no user when it is free).
        /// </summary>
        public IEnumerable<ICheckoutItem> DoCheckin(IEnumerable<ICheckoutItem> items, bool force)
        {
            List<ICheckoutItem> list = items.ToList();
            Write(content =>
            {
                foreach (ICheckoutItem item in list)
                {
                    CheckoutItem held = content.Items.FirstOrDefault(i => i.ID == item.ID && IsCheckout(i));
                    if (held != null && (force || IsMine(held)))
                    {
                        held.LockCount = force ? 0 : held.LockCount - 1;
                        if (held.LockCount <= 0)
                        {
                            content.Items.Remove(held);
                            held = null;
                        }
                        item.Success = true;
                    }
                    else
                    {
                        item.Success = held == null;
                    }

                    CopyState(held, item);
                }
                return true;
            });
            return list;
        }

        public IEnumerable<ICheckoutItem> DoExclusiveCheckout(IEnumerable<ICheckoutItem> items)
        {
            return DoCheckout(items);
        }

        /// <summary>
        /// Releases everything this user has checked out on the job, whatever its lock count.
        /// </summary>
        public void DoExclusiveCheckin()
        {
            Write(content => content.Items.RemoveAll(i => IsCheckout(i) && IsMine(i)));
        }

        public ICheckoutItem GetItem(Guid id)
        {
            return Read(content => content.Items.FirstOrDefault(i => i.ID == id && IsCheckout(i)));
        }

        public IQueryable<ICheckoutItem> GetItems()
        {
            return Query(content => content.Items);
        }

        public IQueryable<ICheckoutItem> GetCheckedOutItems()
        {
            return Query(content => content.Items.Where(IsCheckout));
        }

        public IQueryable<ICheckoutItem> GetCheckedOutItems(IEnumerable<Guid> ids)
        {
            return Query(content => content.Items.Where(i => IsCheckout(i) && ids.Contains(i.ID)));
        }

        /// <summary>
        /// CheckoutAction.None gives the records of the notation whatever their action.
        /// </summary>
        public IQueryable<ICheckoutItem> GetItemsByNotation(string notation, CheckoutAction action)
        {
            return Query(content => content.Items.Where(i => i.Notation == notation && (action == CheckoutAction.None || i.ActionType == action)));
        }

        public ICheckoutItem GetCheckoutInformation(ICheckoutItem item)
        {
            return GetItem(item.ID);
        }

        public IEnumerable<ICheckoutItem> GetCheckoutInformation(IEnumerable<Guid> ids)
        {
            return GetCheckedOutItems(ids);
        }

        public IEnumerable<ICheckoutItem> GetAllCheckoutsForOtherUsers()
        {
            return Query(content => content.Items.Where(i => IsCheckout(i) && !IsMine(i)));
        }

        public IEnumerable<ICheckoutItem> GetAllCheckoutsForOtherUsers(IEnumerable<Guid> ids)
        {
            return Query(content => content.Items.Where(i => IsCheckout(i) && !IsMine(i) && ids.Contains(i.ID)));
        }

        public IEnumerable<ICheckoutItem> GetAllCheckoutsForOtherUsers(string notation)
        {
            return Query(content => content.Items.Where(i => IsCheckout(i) && !IsMine(i) && i.Notation == notation));
        }

        public IEnumerable<ICheckoutItem> GetAllCheckoutItemsForCurrentUser()
        {
            return Query(content => content.Items.Where(i => IsCheckout(i) && IsMine(i)));
        }

        #endregion

        #region Actions

        /// <summary>
        /// Records that this user adds the clause under a parent, with its type identifier: the
        /// suffix asked for, or the next free one when another clause of the notation already
        /// has it. Gives back the Add record and, when asked to check out, the checkout.
        /// </summary>
        public IQueryable<ICheckoutItem> AddClause(Guid id, Guid parentId, string notation, string suffix, bool checkout)
        {
            var results = new List<ICheckoutItem>();
            Write(content =>
            {
                string identifier = suffix ?? string.Empty;
                var sameNotation = content.Items.Where(i => i.Notation == notation).ToList();
                if (identifier.Length > 0 && sameNotation.Any(i => i.ID != id && string.Equals(i.TypeIdentifier, identifier, StringComparison.OrdinalIgnoreCase)))
                {
                    identifier = GetNextSuffix(HighestSuffix(sameNotation.Select(i => i.TypeIdentifier).Concat(new[] { identifier })));
                }

                ActionItem action = content.Items.OfType<ActionItem>()
                    .FirstOrDefault(a => a.ID == id && a.ParentSystemId == parentId && a.ActionType == CheckoutAction.Add && IsMine(a));
                if (action == null)
                {
                    action = new ActionItem(id, notation, _user, _machineName, CheckoutAction.Add, parentId) { LastModified = DateTime.Now };
                    content.Items.Add(action);
                }
                action.TypeIdentifier = identifier;
                results.Add(action);

                if (checkout)
                {
                    ICheckoutItem item = CreateCheckoutItem(id, notation);
                    item.TypeIdentifier = identifier;
                    Checkout(content, item);
                    results.Add(item);
                }
                return true;
            });
            return results.AsQueryable();
        }

        /// <summary>
        /// The clause no longer sits under the parent, so pending adds of that link go.
        /// </summary>
        public void RemoveClause(Guid id, Guid parentId, string notation)
        {
            Write(content => content.Items.RemoveAll(i => i is ActionItem a && a.ID == id && a.ParentSystemId == parentId && a.Notation == notation));
        }

        public void RetypeEntity(Guid id, string suffix)
        {
            Write(content =>
            {
                content.Items.Where(i => i.ID == id).ToList().ForEach(i => i.TypeIdentifier = suffix);
                return true;
            });
        }

        /// <summary>
        /// Letter suffixes count A..Z, AA, AB ...; no suffix is followed by A.
        /// </summary>
        public string GetNextSuffix(string suffix)
        {
            char[] letters = (suffix ?? string.Empty).Trim().ToUpperInvariant().ToCharArray();
            int position = letters.Length - 1;
            while (position >= 0 && letters[position] == 'Z')
            {
                letters[position] = 'A';
                position--;
            }

            if (position < 0)
            {
                return "A" + new string(letters);
            }

            letters[position]++;
            return new string(letters);
        }

        /// <summary>
        /// The highest type identifier recorded for the item's notation, or an empty string.
        /// </summary>
        public string GetLastTypeIndentifier(ICheckoutItem item)
        {
            return Read(content => HighestSuffix(content.Items.Where(i => i.Notation == item.Notation).Select(i => i.TypeIdentifier)));
        }

        /// <summary>
        /// The pending adds of the given items, as (item, parent) pairs.
        /// </summary>
        public List<Tuple<Guid, Guid>> ConfirmActionItems(IEnumerable<Guid> ids)
        {
            return Read(content => content.Items.OfType<ActionItem>()
                .Where(a => a.ActionType == CheckoutAction.Add && ids.Contains(a.ID))
                .Select(a => Tuple.Create(a.ID, a.ParentSystemId)).ToList());
        }

        /// <summary>
        /// Drops this user's pending actions on the given items once they are saved or discarded.
        /// </summary>
        public void CleanUpActionItems(IEnumerable<Guid> ids)
        {
            Write(content => content.Items.RemoveAll(i => i is ActionItem && IsMine(i) && ids.Contains(i.ID)));
        }

        #endregion

        #region Flags

        /// <summary>
        /// True when this user now holds the flag: it was free, it was already this user's (one
        /// more instance, stamped anew), or replaceExpired let an expired flag of another be taken
        /// over.
        /// </summary>
        public bool CreateFlag(BinaryFlagType flagType, bool replaceExpired)
        {
            return Write(content =>
            {
                FlagItem flag = content.Flags.FirstOrDefault(f => f.FlagType == flagType && !(f is ActiveUserFlag));
                if (flag != null && !IsMine(flag))
                {
                    if (!(replaceExpired && flag.IsExpired()))
                    {
                        return false;
                    }
                    content.Flags.Remove(flag);
                    flag = null;
                }

                if (flag == null)
                {
                    content.Flags.Add(new FlagItem(flagType, _user, _machineName));
                }
                else
                {
                    flag.InstanceCount++;
                    flag.TimeStamp = DateTime.Now;
                }
                return true;
            });
        }

        public IFlagItem GetFlag(BinaryFlagType flagType)
        {
            return Read(content => content.Flags.FirstOrDefault(f => f.FlagType == flagType));
        }

        public IQueryable<IFlagItem> GetFlagItems()
        {
            return Read(content => ((IEnumerable<IFlagItem>)content.Flags).AsQueryable());
        }

        public IEnumerable<IFlagItem> GetAllFlagsForOtherUsers()
        {
            return Read(content => content.Flags.Where(f => !IsMine(f)).Cast<IFlagItem>().ToList());
        }

        /// <summary>
        /// Takes one instance off this user's flag of the type and drops the flag with the last;
        /// false when this user holds no such flag.
        /// </summary>
        public bool RemoveFlag(BinaryFlagType flagType)
        {
            return Write(content =>
            {
                FlagItem flag = content.Flags.FirstOrDefault(f => f.FlagType == flagType && IsMine(f) && !(f is ActiveUserFlag));
                if (flag == null)
                {
                    return false;
                }

                if (--flag.InstanceCount <= 0)
                {
                    content.Flags.Remove(flag);
                }
                return true;
            });
        }

        /// <summary>
        /// Drops the given flags (by type, user and machine) whoever holds them.
        /// </summary>
        public void RemoveFlags(IEnumerable<IFlagItem> flags)
        {
            List<IFlagItem> list = flags.ToList();
            Write(content => content.Flags.RemoveAll(f => list.Any(r => r.FlagType == f.FlagType && r.User == f.User && r.MachineName == f.MachineName)));
        }

        public void SuppressValidate(string userId, DateTime? timeStamp)
        {
            SetValidateFlag(BinaryFlagType.ValidateSuppressed, NeverExpires, userId, timeStamp);
        }

        public void UnsuppressValidate()
        {
            UnsetValidateFlag(BinaryFlagType.ValidateSuppressed);
        }

        /// <summary>
        /// Sets the one flag of the type for the job (time-out in minutes), replacing whoever
        /// held it; no user or time means this user now.
        /// </summary>
        public void SetValidateFlag(BinaryFlagType flagType, int timeOut, string userId, DateTime? timeStamp)
        {
            Write(content =>
            {
                content.Flags.RemoveAll(f => f.FlagType == flagType);
                content.Flags.Add(new FlagItem(flagType, userId ?? _user, _machineName, timeStamp ?? DateTime.Now) { TimeOut = timeOut });
                return true;
            });
        }

        public void UnsetValidateFlag(BinaryFlagType flagType)
        {
            Write(content => content.Flags.RemoveAll(f => f.FlagType == flagType));
        }

        #endregion

        #region Helpers

        private void Checkout(BinaryFileContent content, ICheckoutItem item)
        {
            CheckoutItem held = content.Items.FirstOrDefault(i => i.ID == item.ID && IsCheckout(i));
            if (held == null)
            {
                held = new CheckoutItem(item.ID, item.Notation, item.User ?? _user, item.MachineName ?? _machineName)
                {
                    Title = item.Title,
                    UniversalOnly = item.UniversalOnly,
                    TypeIdentifier = item.TypeIdentifier,
                    ActionType = IsCheckout(item) ? item.ActionType : CheckoutAction.CheckedOut,
                    LastModified = item.LastModified ?? DateTime.Now,
                    LockCount = 1
                };
                content.Items.Add(held);
                item.Success = true;
            }
            else if (held.User == (item.User ?? _user) && held.MachineName == (item.MachineName ?? _machineName))
            {
                held.LockCount++;
                item.Success = true;
            }
            else
            {
                item.Success = false;
            }

            CopyState(held, item);
        }

        private static void CopyState(ICheckoutItem held, ICheckoutItem item)
        {
            item.User = held?.User;
            item.MachineName = held?.MachineName;
            item.LastModified = held?.LastModified;
            item.LockCount = held?.LockCount ?? 0;
            if (held != null)
            {
                item.TypeIdentifier = held.TypeIdentifier;
            }
        }

        private static bool IsCheckout(ICheckoutItem item)
        {
            return item.ActionType == CheckoutAction.CheckedOut || item.ActionType == CheckoutAction.CheckoutAdd;
        }

        private bool IsMine(IBinaryFileItem item)
        {
            return item.User == _user && item.MachineName == _machineName;
        }

        /// <summary>
        /// Longest first, then by letters: "AA" is above "Z".
        /// </summary>
        private static string HighestSuffix(IEnumerable<string> suffixes)
        {
            return suffixes.Where(s => !string.IsNullOrEmpty(s))
                .Select(s => s.ToUpperInvariant())
                .OrderByDescending(s => s.Length).ThenByDescending(s => s, StringComparer.Ordinal)
                .FirstOrDefault() ?? string.Empty;
        }

        private static bool IsRunning(int processId)
        {
            try
            {
                using (Process.GetProcessById(processId))
                {
                    return true;
                }
            }
            catch (ArgumentException)
            {
                return false;
            }
        }

        private T Read<T>(Func<BinaryFileContent, T> action)
        {
            return Access(OpenBinaryPath(), false, action);
        }

        private IQueryable<ICheckoutItem> Query(Func<BinaryFileContent, IEnumerable<CheckoutItem>> action)
        {
            return Read(content => action(content).Cast<ICheckoutItem>().ToList().AsQueryable());
        }

        private T Write<T>(Func<BinaryFileContent, T> action)
        {
            return Access(OpenBinaryPath(), true, action);
        }

        private string OpenBinaryPath()
        {
            if (_binaryPath == null)
            {
                throw new CannotAccessBinaryLocationException("No job is open in the multiplayer manager.", null);
            }
            return _binaryPath;
        }

        /// <summary>
        /// Runs the action on the file's content while holding the file exclusively (shared
        /// nowhere in this process, and locked against other processes), waiting for another
        /// holder up to the time-out.
        /// </summary>
        private static T Access<T>(string binaryPath, bool write, Func<BinaryFileContent, T> action)
        {
            var formatter = new BinaryFormatter();
            DateTime deadline = DateTime.Now.AddMilliseconds(AccessTimeoutMilliseconds);
            while (true)
            {
                try
                {
                    using (var stream = new FileStream(binaryPath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None))
                    {
                        stream.Lock(0, 1);
                        BinaryFileContent content = stream.Length == 0 ? new BinaryFileContent() : (BinaryFileContent)formatter.Deserialize(stream);
                        T result = action(content);
                        if (write)
                        {
                            stream.SetLength(0);
                            stream.Position = 0;
                            formatter.Serialize(stream, content);
                        }
                        return result;
                    }
                }
                catch (Exception ex) when (ex is DirectoryNotFoundException || ex is UnauthorizedAccessException || ex is SerializationException)
                {
                    throw new CannotAccessBinaryLocationException("Cannot use the job's multiplayer file " + binaryPath, ex);
                }
                catch (IOException ex)
                {
                    if (DateTime.Now > deadline)
                    {
                        throw new CannotAccessBinaryLocationException("Cannot use the job's multiplayer file " + binaryPath, ex);
                    }
                    Thread.Sleep(50);
                }
            }
        }

        #endregion
    }
}
