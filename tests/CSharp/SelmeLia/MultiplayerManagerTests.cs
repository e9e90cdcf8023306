/*
 * Checks the binary multiplayer manager by opening one empty job file twice under different user
 * names, as two copies of the program would. Each copy must then see the other's checkouts, flags
 * and added clauses. Checkouts go through DoCheckout and DoCheckin with items from
 * CreateCheckoutItem; flags go through CreateFlag, GetFlag and SetValidateFlag. Each test has its
 * own temporary folder, removed in Dispose.
 */
using System;
using System.IO;
using System.Linq;
using SelmeLia;
using Xunit;

namespace Enterprise.Tests.CSharp.SelmeLia
{
    public class MultiplayerManagerTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "selmelia-" + Guid.NewGuid());
        private readonly string _job;

        public MultiplayerManagerTests()
        {
            Directory.CreateDirectory(_folder);
            _job = Path.Combine(_folder, "A1 Office.spex");
            File.WriteAllText(_job, string.Empty);
        }

        public void Dispose()
        {
            Directory.Delete(_folder, true);
        }

        private IMultiplayerManager Open(string user)
        {
            // Each call builds a separate manager, so two calls act as two users sharing one job.
            IMultiplayerManager manager = MultiplayerFactory.CreateBinaryManager();
            manager.OpenSpecification(_job, user);
            return manager;
        }

        [Fact]
        public void TwoCopiesOnOneJobSeeEachOthersCheckoutAndFlag()
        {
            IMultiplayerManager alice = Open("alice");
            IMultiplayerManager bob = Open("bob");
            Guid clause = Guid.NewGuid();

            // ToList enumerates DoCheckout's results, so the checkout takes effect even if the
            // sequence is produced lazily.
            alice.DoCheckout(new[] { alice.CreateCheckoutItem(clause, "F10") }).ToList();
            Assert.True(alice.CreateFlag(BinaryFlagType.JobDetailsAreOpen, false));

            ICheckoutItem held = bob.GetAllCheckoutsForOtherUsers().Single();
            Assert.Equal(clause, held.ID);
            Assert.Equal("alice", held.User);
            // Bob asks for the clause Alice holds: the item comes back with Success false and
            // names Alice as the holder.
            ICheckoutItem refused = bob.DoCheckout(new[] { bob.CreateCheckoutItem(clause, "F10") }).Single();
            Assert.False(refused.Success);
            Assert.Equal("alice", refused.User);
            Assert.False(bob.CreateFlag(BinaryFlagType.JobDetailsAreOpen, false));
            Assert.Equal("alice", bob.GetFlag(BinaryFlagType.JobDetailsAreOpen).User);

            // After Alice leaves and closes the job, her checkout and flag no longer block Bob.
            alice.RemoveActiveUser();
            alice.CloseSpecification();
            Assert.Empty(bob.GetAllCheckoutsForOtherUsers());
            Assert.True(bob.CreateFlag(BinaryFlagType.JobDetailsAreOpen, false));
        }

        [Fact]
        public void CheckinReleasesOwnLockWithTheLastCheckinAndOthersOnlyByForce()
        {
            IMultiplayerManager alice = Open("alice");
            IMultiplayerManager bob = Open("bob");
            Guid clause = Guid.NewGuid();

            // Two checkouts of one clause by the same user stack. One checkin leaves a LockCount
            // of 1, so the lock is held until the last checkin.
            alice.DoCheckout(new[] { alice.CreateCheckoutItem(clause, "F10") }).ToList();
            alice.DoCheckout(new[] { alice.CreateCheckoutItem(clause, "F10") }).ToList();
            Assert.Equal(1, alice.DoCheckin(new[] { alice.CreateCheckoutItem(clause, "F10") }, false).Single().LockCount);

            // An unforced checkin by another user changes nothing: the clause still belongs to
            // Alice.
            bob.DoCheckin(new[] { bob.CreateCheckoutItem(clause, "F10") }, false).ToList();
            Assert.Equal("alice", bob.GetItem(clause).User);

            // With force set, and an item naming Alice on this machine, Bob's checkin clears the
            // lock: the returned User is null, and Alice no longer finds the item.
            ICheckoutItem released = bob.DoCheckin(new[] { (ICheckoutItem)new CheckoutItem(clause, "F10", "alice", Environment.MachineName) }, true).Single();
            Assert.Null(released.User);
            Assert.Null(alice.GetItem(clause));
        }

        [Fact]
        public void ExpiredFlagOfAnotherUserIsTakenOverOnlyWhenAsked()
        {
            IMultiplayerManager alice = Open("alice");
            // Bob's Validate flag is stamped six minutes in the past, which the manager treats as
            // expired.
            alice.SetValidateFlag(BinaryFlagType.Validate, 5, "bob", DateTime.Now.AddMinutes(-6));

            // An expired flag held by someone else is refused when takeover is not asked for, and
            // taken over when it is. The flag then names Alice.
            Assert.False(alice.CreateFlag(BinaryFlagType.Validate, false));
            Assert.True(alice.CreateFlag(BinaryFlagType.Validate, true));
            Assert.Equal("alice", alice.GetFlag(BinaryFlagType.Validate).User);
        }

        [Fact]
        public void AddedClauseTakesTheNextSuffixWhenItsSuffixIsTaken()
        {
            IMultiplayerManager alice = Open("alice");
            IMultiplayerManager bob = Open("bob");
            Guid system = Guid.NewGuid();

            // Alice holds suffix Z for F10 in this system, so Bob's clause asking for Z gets the
            // next one, AA. Suffixes count like letter columns: Z is followed by AA, and AZ by BA,
            // because the last letter rolls over and carries into the one before.
            alice.AddClause(Guid.NewGuid(), system, "F10", "Z", false).ToList();
            ICheckoutItem added = bob.AddClause(Guid.NewGuid(), system, "F10", "Z", true).First(i => i.ActionType == CheckoutAction.Add);

            Assert.Equal("AA", added.TypeIdentifier);
            // The last type identifier for F10 is now AA, the highest suffix in use.
            Assert.Equal("AA", alice.GetLastTypeIndentifier(alice.CreateCheckoutItem(Guid.NewGuid(), "F10")));
            Assert.Equal("BA", alice.GetNextSuffix("AZ"));
            // Confirming the added item's Id returns it paired with the system Id it was added
            // under.
            Assert.Equal(Tuple.Create(added.ID, system), alice.ConfirmActionItems(new[] { added.ID }).Single());
        }
    }
}
