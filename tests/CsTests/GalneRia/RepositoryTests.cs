/*
 * Every test goes through InUnitOfWork and never shares one session between saving and reading.
 * Objects built in memory are saved first, then loaded in a later unit of work, so the assertions
 * see what the database returned rather than the in-memory graph. Unique names or ids made by
 * Unique keep each test's rows apart, and each test deletes them in dependency order, with
 * referencing rows before the rows they point to. A test whose assertion fails leaves its rows
 * behind, because the commit and later cleanup are skipped.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalneRia.DataAccess;
using GalneRia.Entities.OEM;
using GalneRia.Entities.SupplyOrders;
using GalneRia.Entities.Tracking;
using GalneRia.Specification.GeneralSpecifications;
using GalneRia.Specification.OemSpecifications;
using GalneRia.Specification.SupplyOrders;
using Xunit;
using OemPozycjaZlecenia = GalneRia.Entities.OEM.PozycjaZlecenia;

namespace CsTests.GalneRia
{
    /// <summary>
    /// Repository&lt;T&gt; against the test database: entities with references and collections are
    /// saved in one unit of work and read back, changed and deleted in new ones. Every test makes
    /// its own rows with unique values and removes them.
    /// </summary>
    public class RepositoryTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so this runs before every test; EnsureFactory
        /// does the setup only the first time.
        /// </summary>
        public RepositoryTests()
        {
            Db.EnsureFactory();
        }

        internal static string Unique(string prefix)
        {
            // The prefix plus the first eight hex digits of a new GUID, so "K" gives a
            // nine-character name.
            return prefix + Guid.NewGuid().ToString("N").Substring(0, 8);
        }

        /// <summary>
        /// Runs work in a committed transaction of a new unit of work, as a caller would.
        /// </summary>
        internal static void InUnitOfWork(Action<UnitOfWork> work)
        {
            // When the work or the commit throws, the commit is skipped, but the transaction and
            // the unit of work are still disposed before the exception reaches xUnit.
            var unitOfWork = new UnitOfWork();
            try
            {
                unitOfWork.BeginTransaction();
                work(unitOfWork);
                unitOfWork.CommitTransaction();
            }
            finally
            {
                unitOfWork.DisposeTransaction();
                unitOfWork.Dispose();
            }
        }

        [Fact]
        public void AddMany_GetAll_DeleteMany()
        {
            // Both clients get the same unique name, so filtering by it finds exactly these two;
            // the cities are sorted because GetAll's order is not relied on.
            string name = Unique("K");
            var klienci = new[] { new Klient { NazwaSkrocona = name, Miejscowosc = "Gliwice" }, new Klient { NazwaSkrocona = name, Miejscowosc = "Opole" } };

            InUnitOfWork(uow => new Repository<Klient>(uow).Add(klienci));
            InUnitOfWork(uow =>
            {
                var repository = new Repository<Klient>(uow);
                var found = repository.GetAll().Where(k => k.NazwaSkrocona == name).ToList();
                Assert.Equal(new[] { "Gliwice", "Opole" }, found.Select(k => k.Miejscowosc).OrderBy(m => m));
                repository.Delete(found);
            });
            InUnitOfWork(uow => Assert.DoesNotContain(new Repository<Klient>(uow).GetAll(), k => k.NazwaSkrocona == name));
        }

        [Fact]
        public void Melt_IsSavedUpdatedAndDeletedWithItsComposition()
        {
            // The same unique value serves as the melt's caller-assigned id and as the grade's
            // name, so later checks can find both by it.
            string number = Unique("W");
            var grade = new Gatunek { Nazwa = number };
            var element = new Pierwiastek { Nazwa = "Cr" };
            var melt = new Melt { Id = number, MaterialGrade = grade };
            var entry = new MeltChemicalComposition { Element = element, ElementAmount = "18.5", Melt = melt };
            melt.ChemicalComposition.Add(entry);

            InUnitOfWork(uow =>
            {
                // The grade and the element are added before the melt that references them. The
                // composition entry is never added on its own, and the later assertions show it
                // was stored with the melt.
                new Repository<Gatunek>(uow).Add(grade);
                new Repository<Pierwiastek>(uow).Add(element);
                new Repository<Melt>(uow).Add(melt);
            });
            // Update re-attaches the melt changed outside any unit of work.
            melt.Note = "remelted";
            InUnitOfWork(uow => new Repository<Melt>(uow).Update(melt));
            InUnitOfWork(uow =>
            {
                var repository = new Repository<Melt>(uow);
                var loaded = repository.GetAll().Single(m => m.Id == number);
                Assert.Equal("remelted", loaded.Note);
                Assert.Equal(number, loaded.MaterialGrade.Nazwa);
                // Element name and amount joined into one string, so a single assertion covers
                // both.
                Assert.Equal("Cr: 18.5", loaded.ChemicalComposition.Single().Element.Nazwa + ": " + loaded.ChemicalComposition.Single().ElementAmount);
                repository.Delete(loaded);
            });
            InUnitOfWork(uow =>
            {
                Assert.DoesNotContain(new Repository<Melt>(uow).GetAll(), m => m.Id == number);
                // The entry's id, set when it was saved, shows that deleting the melt also removed
                // its composition row.
                Assert.Empty(new Repository<MeltChemicalComposition>(uow).GetAllMatching(new IdSpecification<MeltChemicalComposition>(entry.Id)));
                // The grade and the element go last, once no melt refers to them.
                new Repository<Gatunek>(uow).Delete(grade);
                new Repository<Pierwiastek>(uow).Delete(element);
            });
        }

        [Fact]
        public void Supplier_AddAddres_SavesTheAddressWithTheSupplier()
        {
            var supplier = new Supplier { CompanyName = Unique("S") };
            // The address goes in through the supplier with the description "dostawy" and is never
            // added to a repository directly.
            supplier.AddAddres(new Address { Country = "PL", City = "Kraków", AddressLine1 = "Długa 1" }, "dostawy");

            InUnitOfWork(uow => new Repository<Supplier>(uow).Add(supplier));
            InUnitOfWork(uow =>
            {
                var byId = new IdSpecification<Supplier>(supplier.Id);
                var loaded = new Repository<Supplier>(uow).GetEntityMatching(byId);
                // Checks that the id specification matches the loaded supplier and rejects the
                // next id.
                Assert.True(byId.IsSatisfiedBy(loaded) && !new IdSpecification<Supplier>(supplier.Id + 1).IsSatisfiedBy(loaded));
                var link = loaded.SupplierAddresses.Single();
                Assert.Equal("dostawy Kraków", link.Description + " " + link.Address.City);
                new Repository<Supplier>(uow).Delete(loaded);
                // The address is deleted explicitly after the supplier that links to it.
                new Repository<Address>(uow).Delete(link.Address);
            });
            // GetEntityMatching returns null when nothing matches, which the assertion relies on.
            InUnitOfWork(uow => Assert.Null(new Repository<Supplier>(uow).GetEntityMatching(new IdSpecification<Supplier>(supplier.Id))));
        }

        [Fact]
        public void WireOrder_WithOrderLines_IsFoundBySupplierAndMonth()
        {
            var supplier = new Supplier { CompanyName = Unique("S") };
            // With the submit date fixed, the month specification built from the first of that
            // month must match, and one built from the same day a year earlier must not. Both year
            // and month count, not the day.
            var order = new WireOrder { OrderNumber = Unique("Z"), SubmitDate = new DateTime(2031, 7, 14), Supplier = supplier };
            order.OrderLines.Add(new WireOrderLine { Diameter = 3.05m, Quantity = 120m, WireOrder = order });

            InUnitOfWork(uow =>
            {
                new Repository<Supplier>(uow).Add(supplier);
                new Repository<WireOrder>(uow).Add(order);
            });
            InUnitOfWork(uow =>
            {
                var repository = new Repository<WireOrder>(uow);
                var loaded = repository.GetAllMatching(new SupplierSpecification<WireOrder>(supplier)).Single();
                Assert.Equal(3.05m, loaded.OrderLines.Single().Diameter);
                Assert.Contains(repository.GetAllMatching(new OrderFromMonthSpecification<WireOrder>(new DateTime(2031, 7, 1))), o => o.Id == order.Id);
                Assert.DoesNotContain(repository.GetAllMatching(new OrderFromMonthSpecification<WireOrder>(new DateTime(2030, 7, 14))), o => o.Id == order.Id);
                repository.Delete(loaded);
                new Repository<Supplier>(uow).Delete(loaded.Supplier);
            });
            // The line's id, captured at save time, shows the order line was removed with its
            // order.
            InUnitOfWork(uow => Assert.Empty(new Repository<WireOrderLine>(uow).GetAllMatching(new IdSpecification<WireOrderLine>(order.OrderLines[0].Id))));
        }

        [Fact]
        public void Gatunek_AddNormaAsoc_SavesTheLinkWithItsTolerancesAndRanges()
        {
            var norma = new Norma { Nazwa = Unique("N") };
            var grade = new Gatunek { Nazwa = Unique("G") };
            grade.AddNormaAsoc(norma);
            // An association with only its norm set prints as the norm's name followed by a comma
            // and a space.
            Assert.Equal(norma.Nazwa + ", ", new NormaGatunekAsoc { Norma = norma }.ToString());
            grade.NormaAsocList[0].AddTolerancjaSrednicy(new NormaGatunekTolerancjaSrednicy { SrednicaMinimalna = 1m, SrednicaMaksymalna = 2m, TolerancjaDolna = -0.02m, TolerancjaGorna = 0.03m });
            grade.NormaAsocList[0].AddZakresWytrzymalosci(new[] { new NormaGatunekZakresWytrzymalosci { SrednicaMinimalna = 1m, SrednicaMaksymalna = 2m, WytrzymaloscMinimalna = 500m, WytrzymaloscMaksymalna = 700m } });

            InUnitOfWork(uow => new Repository<Gatunek>(uow).Add(grade));
            InUnitOfWork(uow =>
            {
                // The unique norm finds the one association that was saved through the grade
                // alone.
                var asoc = new Repository<NormaGatunekAsoc>(uow).GetEntityMatching(new NormaSpecification<NormaGatunekAsoc>(norma));
                Assert.Equal(grade.Nazwa, asoc.Gatunek.Nazwa);
                Assert.Equal(0.03m, asoc.TolerancjeSrednicy.Single().TolerancjaGorna);
                Assert.Equal(700m, asoc.ZakresyWytrzymalosci.Single().WytrzymaloscMaksymalna);
                // Deleting the grade alone is enough; the next unit of work finds no association
                // for the norm.
                new Repository<Gatunek>(uow).Delete(asoc.Gatunek);
            });
            InUnitOfWork(uow =>
            {
                Assert.Null(new Repository<NormaGatunekAsoc>(uow).GetEntityMatching(new NormaSpecification<NormaGatunekAsoc>(norma)));
                new Repository<Norma>(uow).Delete(norma);
            });
        }

        [Fact]
        public void Pracownik_IsSavedWithUprawnienia_KeyedByFunction()
        {
            var funkcja = new Funkcja { Nazwa = Unique("F") };
            var pracownik = new Pracownik { Imie = "Jan", Nazwisko = Unique("P"), Login = Unique("L"), Aktywny = true };

            InUnitOfWork(uow => new Repository<Funkcja>(uow).Add(funkcja));
            // Role re-keys the permissions by function, as the mapping reads them back.
            pracownik.Role = new Dictionary<string, Uprawienie> { { funkcja.Nazwa, new Uprawienie { Funkcja = funkcja, Pracownik = pracownik, WyznOdczytu = true } } };
            Assert.Equal(new[] { funkcja.Id }, pracownik.Uprawnienia.Keys);
            InUnitOfWork(uow => new Repository<Pracownik>(uow).Add(pracownik));
            InUnitOfWork(uow =>
            {
                var loaded = new Repository<Pracownik>(uow).GetEntityMatching(new IdSpecification<Pracownik>(pracownik.Id));
                Assert.True(loaded.Uprawnienia[funkcja.Id].WyznOdczytu);
                // WyznModyfikacji was never set, so it reads back as false.
                Assert.False(loaded.Role[funkcja.Nazwa].WyznModyfikacji);
                new Repository<Pracownik>(uow).Delete(loaded);
                // The function is deleted after the employee whose permission refers to it.
                new Repository<Funkcja>(uow).Delete(loaded.Uprawnienia[funkcja.Id].Funkcja);
            });
            InUnitOfWork(uow => Assert.Null(new Repository<Pracownik>(uow).GetEntityMatching(new IdSpecification<Pracownik>(pracownik.Id))));
        }

        [Fact]
        public void Pracownik_Role_HoldsAPermissionAddedToUprawnienia()
        {
            var funkcja = new Funkcja { Nazwa = "Magazyn" };
            var uprawnienie = new Uprawienie { Funkcja = funkcja, WyznOdczytu = true };
            var pracownik = new Pracownik();

            // Nothing here touches the database; the key 7 is unrelated to the function, yet Role
            // finds the permission under the function's name.
            pracownik.Uprawnienia.Add(7, uprawnienie);

            Assert.Same(uprawnienie, pracownik.Role["Magazyn"]);
        }

        [Fact]
        public void MaszynaPozycjiSchematu_ReadsItsMachine()
        {
            var maszyna = new Maszyna { Nazwa = Unique("M") };
            var przypisanie = new MaszynaPozycjiSchematu { Maszyna = maszyna, Szereg = true };
            InUnitOfWork(uow =>
            {
                new Repository<Maszyna>(uow).Add(maszyna);
                new Repository<MaszynaPozycjiSchematu>(uow).Add(przypisanie);
            });

            InUnitOfWork(uow =>
            {
                var loaded = new Repository<MaszynaPozycjiSchematu>(uow).GetEntityMatching(new IdSpecification<MaszynaPozycjiSchematu>(przypisanie.Id));
                Assert.Equal(maszyna.Nazwa, loaded.Maszyna.Nazwa);
                new Repository<MaszynaPozycjiSchematu>(uow).Delete(loaded);
                // The machine is deleted after the assignment that refers to it.
                new Repository<Maszyna>(uow).Delete(loaded.Maszyna);
            });
        }

        [Fact]
        public void DeletingAProduct_KeepsItsTypeAndTheOtherProducts()
        {
            var type = new ProductType { Name = Unique("PT") };
            var kept = new Product { Name = Unique("P"), ProductType = type };
            var deleted = new Product { Name = Unique("P"), ProductType = type };
            // The product type is never added itself; it is later loaded by the id it got when the
            // products were saved.
            InUnitOfWork(uow => new Repository<Product>(uow).Add(new[] { kept, deleted }));

            // The product is loaded and deleted within one unit of work.
            InUnitOfWork(uow => new Repository<Product>(uow).Delete(new Repository<Product>(uow).GetAll().Single(p => p.Name == deleted.Name)));
            InUnitOfWork(uow =>
            {
                var loaded = new Repository<ProductType>(uow).GetEntityMatching(new IdSpecification<ProductType>(type.Id));
                // The type survived the delete and lists only the remaining product.
                Assert.Equal(new[] { kept.Name }, loaded.Products.Select(p => p.Name));
                new Repository<ProductType>(uow).Delete(loaded);
            });
        }

        [Fact]
        public void PozycjaZlecenia_TakesItsIdFromTheSequenceOfItsTable()
        {
            // A line inserted by LorraBex takes the table's default id; one saved here comes next.
            var pozycja = new OemPozycjaZlecenia { Wymiar = Unique("W") };
            int inserted = 0;
            InUnitOfWork(uow =>
            {
                // A raw insert takes the id given by the table's default. The repository save in
                // the same transaction must then get a larger id, which holds when the mapping and
                // the default use the same sequence.
                inserted = Convert.ToInt32(uow.Session.CreateSQLQuery("INSERT INTO oem.pozycje_zlecenia DEFAULT VALUES RETURNING id").UniqueResult());
                new Repository<OemPozycjaZlecenia>(uow).Add(pozycja);
            });
            Assert.True(pozycja.Id > inserted);
            InUnitOfWork(uow =>
            {
                new Repository<OemPozycjaZlecenia>(uow).Delete(pozycja);
                // The raw-inserted row is removed with raw SQL, using its id as a bound parameter.
                uow.Session.CreateSQLQuery("DELETE FROM oem.pozycje_zlecenia WHERE id = :id").SetInt32("id", inserted).ExecuteUpdate();
            });
        }

        [Fact]
        public void Drut_ReadsItsParentsAndItsChildrenApart()
        {
            // The child copies the parent's unique note, and the link row joins the two with a
            // weight of 12.5.
            var parent = new Drut { Uwagi = Unique("D") };
            var child = new Drut { Uwagi = parent.Uwagi };
            var link = new Rodzic { Drut = child, DrutRodzic = parent, Waga = 12.5 };
            InUnitOfWork(uow =>
            {
                new Repository<Drut>(uow).Add(new[] { parent, child });
                new Repository<Rodzic>(uow).Add(link);
            });

            InUnitOfWork(uow =>
            {
                var repository = new Repository<Drut>(uow);
                var loadedParent = repository.GetEntityMatching(new IdSpecification<Drut>(parent.Id));
                var loadedChild = repository.GetEntityMatching(new IdSpecification<Drut>(child.Id));
                // The parent has no parents and one child, while the child's single parent link
                // points at the parent, so the two collections read different sides of the link.
                Assert.Equal(new[] { 0, 1 }, new[] { loadedParent.Rodzice.Count, loadedParent.Potomkowie.Count });
                Assert.Equal(parent.Id, loadedChild.Rodzice.Single().DrutRodzic.Id);
                Assert.Empty(loadedChild.Potomkowie);
                // The link row goes before the two wires it joins.
                new Repository<Rodzic>(uow).Delete(loadedChild.Rodzice.Single());
                repository.Delete(new[] { loadedChild, loadedParent });
            });
        }
    }
}
