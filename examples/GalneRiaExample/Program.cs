/*
 * Checks for the single argument and builds the session factory from it, then runs two units of
 * work in turn. Each unit of work is begun, committed and disposed in a finally block. The first
 * saves a new client and order named after a timestamp. The second lists the week's orders, keeps
 * those whose client has the saved client's id, and reads every melt into a list. That list
 * outlives its unit of work and feeds the service locator set afterwards, so the melt built last
 * is validated against the melts read from the database.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CommonServiceLocator;
using FluentValidation;
using GalneRia;
using GalneRia.DataAccess;
using GalneRia.Entities.OEM;
using GalneRia.Specification.GeneralSpecifications;
using GalneRia.Validation.OEM;

namespace GalneRiaExample
{
    /// <summary>
    /// Does the calling program's part for GalneRia: builds the session factory from the Npgsql
    /// connection string given on the command line, saves a client and an order for it, finds the
    /// order again by client and order date, and validates a melt through its own service locator.
    /// Usage: GalneRiaExample.exe "Host=...;Port=...;Username=...;Password=...;Database=wireworks"
    /// </summary>
    internal static class Program
    {
        /// <summary>
        /// The program's own service locator; it hands out the melt validators, MeltValidator
        /// checking numbers against the melts the program knows.
        /// </summary>
        private sealed class MeltValidatorLocator : ServiceLocatorImplBase
        {
            /// <summary>
            /// The melts captured when the locator is built; Main passes the list it read in its
            /// second unit of work.
            /// </summary>
            private readonly IEnumerable<Melt> _knownMelts;

            public MeltValidatorLocator(IEnumerable<Melt> knownMelts)
            {
                _knownMelts = knownMelts;
            }

            /// <summary>
            /// Each call builds a fresh validator for one of the three validator interfaces, and
            /// only MeltValidator gets the known melts; any other type gets null.
            /// </summary>
            protected override object DoGetInstance(Type serviceType, string key)
            {
                if (serviceType == typeof(IValidator<Melt>)) return new MeltValidator(_knownMelts);
                if (serviceType == typeof(IValidator<MeltChemicalComposition>)) return new MeltChemicalCompositionValidator();
                if (serviceType == typeof(IValidator<Pierwiastek>)) return new PierwiastekValidator();
                return null;
            }

            /// <summary>
            /// Returns an empty sequence for every type, so asking for all instances of any service
            /// yields none.
            /// </summary>
            protected override IEnumerable<object> DoGetAllInstances(Type serviceType)
            {
                return Enumerable.Empty<object>();
            }
        }

        /// <summary>
        /// Returns 2 when the argument count is not exactly one and 0 after a full run; database
        /// exceptions are not caught and end the program.
        /// </summary>
        private static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.Error.WriteLine("Usage: GalneRiaExample.exe \"<Npgsql connection string>\"");
                return 2;
            }
            // Called once before any unit of work is created; the tests' Db helper notes that a
            // second call throws.
            SessionManager.InitializeSessionFactory(args[0]);

            // A 14-digit stamp down to the second, shared by the client names, the order number
            // and the melt id, so runs a second or more apart do not collide.
            string stamp = DateTime.Now.ToString("yyyyMMddHHmmss");
            var klient = new Klient { NazwaSkrocona = "Klient " + stamp, NazwaPelna = "Przykładowy klient " + stamp, Miejscowosc = "Gliwice" };
            var zlecenie = new Zlecenie
            {
                Numer = "ZL/" + stamp, Klient = klient, DataUtworzenia = DateTime.Now,
                DataZamowienia = DateTime.Today, Termin = DateTime.Today.AddDays(14)
            };

            // The finally block disposes the transaction and the unit of work even when Add or the
            // commit throws; the commit and the message are reached only without an exception.
            var unitOfWork = new UnitOfWork();
            try
            {
                unitOfWork.BeginTransaction();
                new Repository<Klient>(unitOfWork).Add(klient);
                new Repository<Zlecenie>(unitOfWork).Add(zlecenie);
                unitOfWork.CommitTransaction();
                Console.WriteLine("Saved client {0} (id {1}) and order {2} (id {3}).", klient.NazwaSkrocona, klient.Id, zlecenie.Numer, zlecenie.Id);
            }
            finally
            {
                unitOfWork.DisposeTransaction();
                unitOfWork.Dispose();
            }

            List<Melt> knownMelts;
            // A new unit of work for reading, apart from the one that saved the client and order.
            unitOfWork = new UnitOfWork();
            try
            {
                unitOfWork.BeginTransaction();
                // The orders of the last week by their order date (Zlecenie.Data), then this client's among them.
                var lastWeek = new DateRangeSpecification<Zlecenie>(DateTime.Today.AddDays(-7), DateTime.Today);
                // Only the date range goes to the repository; the client filter runs in memory on
                // the returned orders and skips those without a client.
                var orders = new Repository<Zlecenie>(unitOfWork).GetAllMatching(lastWeek)
                    .Where(order => order.Klient != null && order.Klient.Id == klient.Id).ToList();
                Console.WriteLine("Orders of {0} from the last week: {1}", klient.NazwaSkrocona, orders.Count);
                foreach (var order in orders)
                {
                    Console.WriteLine("  {0}, client {1}, ordered {2:yyyy-MM-dd}, due {3:yyyy-MM-dd}", order.Numer, order.Klient.NazwaPelna, order.DataZamowienia, order.Termin);
                }
                // ToList reads the melts while the transaction is open, so the list still holds
                // data after the unit of work is disposed below.
                knownMelts = new Repository<Melt>(unitOfWork).GetAll().ToList();
                unitOfWork.CommitTransaction();
            }
            finally
            {
                unitOfWork.DisposeTransaction();
                unitOfWork.Dispose();
            }

            // The provider builds a new locator on each call, and every one of them wraps the same
            // melt list.
            ServiceLocator.SetLocatorProvider(() => new MeltValidatorLocator(knownMelts));
            // The composition entry points back to its melt; nothing is printed when Validate
            // reports no errors.
            var melt = new Melt { Id = "W-" + stamp };
            melt.ChemicalComposition.Add(new MeltChemicalComposition { Element = new Pierwiastek { Nazwa = "C" }, ElementAmount = "0.08", Melt = melt });
            foreach (var error in melt.Validate().Errors)
            {
                Console.WriteLine("Melt {0}: {1}", melt.Id, error.ErrorMessage);
            }
            return 0;
        }
    }
}
