/*
 * Runs the specifications in memory through IsSatisfiedBy on entities built in place, with no
 * database. Date specifications are checked for an exact instant and inclusive ranges, reference
 * specifications against the object they were given and a freshly built one of the same type,
 * LockSpecification against table and record together, and OrderFromMonthSpecification against
 * month and year.
 */
using System;
using GalneRia.Entities.Locks;
using GalneRia.Entities.OEM;
using GalneRia.Entities.SupplyOrders;
using GalneRia.Specification.GeneralSpecifications;
using GalneRia.Specification.LocksSpecifications;
using GalneRia.Specification.OemSpecifications;
using GalneRia.Specification.SupplyOrders;
using Xunit;
using TrackingPozycjaZlecenia = GalneRia.Entities.Tracking.PozycjaZlecenia;

namespace CsTests.GalneRia
{
    /// <summary>
    /// The specifications checked in memory through IsSatisfiedBy (their queries through the
    /// repository are in RepositoryTests).
    /// </summary>
    public class SpecificationTests
    {
        /// <summary>
        /// A fixed instant, 5 March 2024 at 10:00, so the month cases below can pick days earlier
        /// and later in March and the same day in other months and years.
        /// </summary>
        private static readonly DateTime Day = new DateTime(2024, 3, 5, 10, 0, 0);

        [Fact]
        public void DateSpecifications_MatchTheExactDateAndARangeInclusiveAtBothEnds()
        {
            var wysylka = new Wysylka { Data = Day };

            Assert.True(new DateSpecification<Wysylka>(Day).IsSatisfiedBy(wysylka));
            // One second later is already a different date for the exact match.
            Assert.False(new DateSpecification<Wysylka>(Day.AddSeconds(1)).IsSatisfiedBy(wysylka));
            // The range checks show both ends are inclusive: Day as start or as end matches, a
            // start one second after Day does not.
            Assert.True(new DateRangeSpecification<Wysylka>(Day, Day.AddDays(1)).IsSatisfiedBy(wysylka));
            Assert.True(new DateRangeSpecification<Wysylka>(Day.AddDays(-1), Day).IsSatisfiedBy(wysylka));
            Assert.False(new DateRangeSpecification<Wysylka>(Day.AddSeconds(1), Day.AddDays(1)).IsSatisfiedBy(wysylka));
            // An order's date is its order date, not its creation date.
            var zlecenie = new Zlecenie { DataZamowienia = Day, DataUtworzenia = Day.AddYears(-1) };
            // The creation date, a year earlier, lies outside this two-day window around Day, so
            // the match can only come from DataZamowienia.
            Assert.True(new DateRangeSpecification<Zlecenie>(Day.AddDays(-1), Day.AddDays(1)).IsSatisfiedBy(zlecenie));
        }

        [Fact]
        public void ReferenceSpecifications_MatchOnlyTheGivenObject()
        {
            var klient = new Klient();
            var norma = new Norma();
            var status = new Status();
            var supplier = new Supplier();
            var zlecenie = new Zlecenie { Klient = klient };
            var asoc = new NormaGatunekAsoc { Norma = norma };
            var pozycja = new TrackingPozycjaZlecenia { Status = status };
            var order = new DieOrder { Supplier = supplier };

            Assert.True(new KlientSpecification<Zlecenie>(klient).IsSatisfiedBy(zlecenie));
            // A new Klient with the same default field values as klient does not match, so
            // matching cannot rest on those default values alone; the same pattern holds for the
            // other three pairs.
            Assert.False(new KlientSpecification<Zlecenie>(new Klient()).IsSatisfiedBy(zlecenie));
            Assert.True(new NormaSpecification<NormaGatunekAsoc>(norma).IsSatisfiedBy(asoc));
            Assert.False(new NormaSpecification<NormaGatunekAsoc>(new Norma()).IsSatisfiedBy(asoc));
            Assert.True(new StatusSpecification<TrackingPozycjaZlecenia>(status).IsSatisfiedBy(pozycja));
            Assert.False(new StatusSpecification<TrackingPozycjaZlecenia>(new Status()).IsSatisfiedBy(pozycja));
            Assert.True(new SupplierSpecification<DieOrder>(supplier).IsSatisfiedBy(order));
            Assert.False(new SupplierSpecification<DieOrder>(new Supplier()).IsSatisfiedBy(order));
        }

        /// <summary>
        /// One case where table and record both match, one where only the table differs, one where
        /// only the record differs.
        /// </summary>
        [Theory]
        [InlineData("oem.klient", 7L, true)]
        [InlineData("oem.norma", 7L, false)]
        [InlineData("oem.klient", 8L, false)]
        public void LockSpecification_NeedsTableAndRecord(string table, long record, bool expected)
        {
            // The lock row is fixed; only the specification's table and record change between
            // cases.
            var lockRow = new Lock { TableName = "oem.klient", RecordLocked = 7 };

            Assert.Equal(expected, new LockSpecification(table, record).IsSatisfiedBy(lockRow));
        }

        /// <summary>
        /// With Day in March 2024: 28 March matches; 5 April, the same day of the next month, does
        /// not; 5 March 2023, the same day and month a year earlier, does not, so the year counts
        /// too.
        /// </summary>
        [Theory]
        [InlineData("2024-03-28", true)]
        [InlineData("2024-04-05", false)]
        [InlineData("2023-03-05", false)]
        public void OrderFromMonthSpecification_MatchesTheSameMonthOfTheSameYear(string submitted, bool expected)
        {
            var order = new WireOrder { SubmitDate = DateTime.Parse(submitted) };

            Assert.Equal(expected, new OrderFromMonthSpecification<WireOrder>(Day).IsSatisfiedBy(order));
        }
    }
}
