/*
 * Each test stores one row through Repository<T> in one unit of work, then in a second unit of
 * work queries it back through a specification, checks which queries find or miss it, and deletes
 * it by looking it up again. InUnitOfWork, Unique and Db come from RepositoryTests through the
 * static using. Random dates and Unique numbers and names keep rows from other tests or runs out
 * of the matches, so Single() and exact lookups can expect just the row made here.
 */
using System;
using System.Linq;
using GalneRia.DataAccess;
using GalneRia.Entities.Locks;
using GalneRia.Entities.OEM;
using GalneRia.Specification.GeneralSpecifications;
using GalneRia.Specification.LocksSpecifications;
using GalneRia.Specification.OemSpecifications;
using Xunit;
using TrackingPozycjaZlecenia = GalneRia.Entities.Tracking.PozycjaZlecenia;
using static CsTests.GalneRia.RepositoryTests;

namespace CsTests.GalneRia
{
    /// <summary>
    /// The specifications as queries through Repository&lt;T&gt; (the supply order ones, IdSpecification
    /// and NormaSpecification run in RepositoryTests); each test finds the row it made.
    /// </summary>
    public class SpecificationQueryTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so EnsureFactory runs before every test in
        /// this class and a session factory exists before the first unit of work opens.
        /// </summary>
        public SpecificationQueryTests()
        {
            Db.EnsureFactory();
        }

        [Fact]
        public void DateSpecifications_FindAWysylkaByDateAndRange()
        {
            // The date is 2032-01-01 plus a random count of whole minutes below 500000, about 347
            // days, so its seconds are zero and AddSeconds(1) below is a distinct instant.
            var day = new DateTime(2032, 1, 1).AddMinutes(new Random().Next(500000));
            var wysylka = new Wysylka { Numer = Unique("WY"), Data = day };
            // The insert runs in its own unit of work, so the queries below run in a second one
            // against what the first stored.
            InUnitOfWork(uow => new Repository<Wysylka>(uow).Add(wysylka));

            InUnitOfWork(uow =>
            {
                var repository = new Repository<Wysylka>(uow);
                // DateSpecification matches only the exact instant: the same query one second
                // later must miss.
                Assert.Contains(repository.GetAllMatching(new DateSpecification<Wysylka>(day)), w => w.Id == wysylka.Id);
                Assert.DoesNotContain(repository.GetAllMatching(new DateSpecification<Wysylka>(day.AddSeconds(1))), w => w.Id == wysylka.Id);
                // Ranges include both ends: one that starts at day and one that ends at day both
                // find the row, while one starting a second later does not.
                Assert.Contains(repository.GetAllMatching(new DateRangeSpecification<Wysylka>(day, day.AddDays(1))), w => w.Id == wysylka.Id);
                Assert.Contains(repository.GetAllMatching(new DateRangeSpecification<Wysylka>(day.AddDays(-1), day)), w => w.Id == wysylka.Id);
                Assert.DoesNotContain(repository.GetAllMatching(new DateRangeSpecification<Wysylka>(day.AddSeconds(1), day.AddDays(1))), w => w.Id == wysylka.Id);
                // The row is fetched again by Id in this unit of work and that copy is deleted,
                // not the object created in the first one.
                repository.Delete(repository.GetEntityMatching(new IdSpecification<Wysylka>(wysylka.Id)));
            });
        }

        [Fact]
        public void DateSpecifications_FindAZlecenieByItsOrderDate()
        {
            // Whole-day offsets up to 3000 days; the creation date is set three days before the
            // order date so the two dates can be told apart.
            var day = new DateTime(2033, 1, 1).AddDays(new Random().Next(3000));
            var zlecenie = new Zlecenie { Numer = Unique("ZL"), DataUtworzenia = day.AddDays(-3), DataZamowienia = day };
            InUnitOfWork(uow => new Repository<Zlecenie>(uow).Add(zlecenie));

            InUnitOfWork(uow =>
            {
                var repository = new Repository<Zlecenie>(uow);
                // Single() needs exactly one order dated day, which ties DateSpecification on
                // Zlecenie to DataZamowienia.
                Assert.Equal(zlecenie.Id, repository.GetAllMatching(new DateSpecification<Zlecenie>(day)).Single().Id);
                Assert.Equal(zlecenie.Id, repository.GetAllMatching(new DateRangeSpecification<Zlecenie>(day.AddDays(-1), day)).Single().Id);
                // This range, day-4 to day-2, covers only the creation date (day-3), so an empty
                // result shows DataUtworzenia is not the date matched.
                Assert.Empty(repository.GetAllMatching(new DateRangeSpecification<Zlecenie>(day.AddDays(-4), day.AddDays(-2))));
                repository.Delete(repository.GetEntityMatching(new IdSpecification<Zlecenie>(zlecenie.Id)));
            });
        }

        [Fact]
        public void KlientSpecification_FindsTheOrdersOfOneClient()
        {
            var klient = new Klient { NazwaSkrocona = Unique("K") };
            var zlecenie = new Zlecenie { Numer = Unique("ZL"), Klient = klient, DataZamowienia = DateTime.Today };
            InUnitOfWork(uow =>
            {
                // The client is added before the order that refers to it, both in one unit of
                // work.
                new Repository<Klient>(uow).Add(klient);
                new Repository<Zlecenie>(uow).Add(zlecenie);
            });

            InUnitOfWork(uow =>
            {
                var found = new Repository<Zlecenie>(uow).GetAllMatching(new KlientSpecification<Zlecenie>(klient)).Single();
                Assert.Equal(zlecenie.Numer, found.Numer);
                // The order is deleted before its client, the reverse of the insert order, and
                // found.Klient is the client as loaded in this unit of work.
                new Repository<Zlecenie>(uow).Delete(found);
                new Repository<Klient>(uow).Delete(found.Klient);
            });
        }

        [Fact]
        public void StatusSpecification_FindsTrackingLinesOfOneStatus()
        {
            var status = new Status { Nazwa = Unique("ST") };
            // Wymiar takes a string; the line only needs a status for the query.
            var pozycja = new TrackingPozycjaZlecenia { Wymiar = "2.50", Status = status };
            InUnitOfWork(uow =>
            {
                new Repository<Status>(uow).Add(status);
                new Repository<TrackingPozycjaZlecenia>(uow).Add(pozycja);
            });

            InUnitOfWork(uow =>
            {
                var found = new Repository<TrackingPozycjaZlecenia>(uow).GetAllMatching(new StatusSpecification<TrackingPozycjaZlecenia>(status)).Single();
                Assert.Equal(pozycja.Id, found.Id);
                // Line first, then its status, for the same reason as the order and client above.
                new Repository<TrackingPozycjaZlecenia>(uow).Delete(found);
                new Repository<Status>(uow).Delete(found.Status);
            });
        }

        [Fact]
        public void LockSpecification_FindsTheLockOfOneRecordOfOneTable()
        {
            string table = Unique("T");
            // RecordLocked is above the int range, so the test stores and queries a long record
            // number; RequestedBy 3 marks the row to recognise it.
            var lockRow = new Lock { TableName = table, RecordLocked = 5000000000L, LockTime = DateTime.Now, Status = true, RequestedBy = 3 };
            InUnitOfWork(uow => new Repository<Lock>(uow).Add(lockRow));

            InUnitOfWork(uow =>
            {
                var repository = new Repository<Lock>(uow);
                // Same table, record one higher: a null result shows the record number is part of
                // the match, not only the table.
                Assert.Null(repository.GetEntityMatching(new LockSpecification(table, 5000000001L)));
                var found = repository.GetEntityMatching(new LockSpecification(table, 5000000000L));
                Assert.Equal(3, found.RequestedBy);
                repository.Delete(found);
            });
        }
    }
}
