/*
 * Finds every class that GalneRia maps by scanning its assembly for ClassMap subclasses. It calls
 * the generic GetAll for each class through reflection and collects failures instead of stopping
 * at the first one. It also checks that each numbering function returns a new value on each call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using FluentNHibernate.Mapping;
using GalneRia;
using GalneRia.DataAccess;
using Xunit;

namespace CsTests.GalneRia
{
    /// <summary>
    /// The database that db/wireworks builds serves every class that GalneRia maps, and its
    /// numbering functions hand out a new number on every call.
    /// </summary>
    public class SchemaTests
    {
        public SchemaTests()
        {
            Db.EnsureFactory();
        }

        private static IEnumerable<Type> MappedTypes()
        {
            // Only types whose direct base is ClassMap<X> are found, and each yields its X; a map
            // deriving through another class is not seen.
            return typeof(SessionManager).Assembly.GetTypes()
                .Where(t => t.BaseType != null && t.BaseType.IsGenericType
                            && t.BaseType.GetGenericTypeDefinition() == typeof(ClassMap<>))
                .Select(t => t.BaseType.GetGenericArguments()[0]);
        }

        private static void GetAll<T>() where T : class
        {
            RepositoryTests.InUnitOfWork(unitOfWork => new Repository<T>(unitOfWork).GetAll());
        }

        [Fact]
        public void GetAllRunsForEveryMappedType()
        {
            // GetAll is private and static, hence these binding flags; MakeGenericMethod closes it
            // over each mapped type in turn.
            MethodInfo getAll = typeof(SchemaTests).GetMethod(nameof(GetAll), BindingFlags.NonPublic | BindingFlags.Static);
            var types = MappedTypes().ToList();
            var failures = new List<string>();
            foreach (Type type in types)
            {
                try
                {
                    getAll.MakeGenericMethod(type).Invoke(null, null);
                }
                catch (TargetInvocationException e)
                {
                    Exception cause = e.InnerException;
                    // Invoke wraps the thrown exception, so the message is taken from one level
                    // further in when there is one, otherwise from the exception GetAll threw.
                    failures.Add(type.FullName + ": " + (cause.InnerException ?? cause).Message);
                }
            }

            // Without this check, a scan that found no types would pass with zero failures.
            Assert.NotEmpty(types);
            Assert.True(failures.Count == 0, "GetAll failed for " + failures.Count + " of " + types.Count +
                                             " mapped types:\n" + string.Join("\n", failures));
        }

        [Theory]
        [InlineData("oem.pobierz_numer_oferty()")]
        [InlineData("oem.pobierz_numer_zlecenia()")]
        public void NumberingFunctionGivesANewNumberOnEveryCall(string function)
        {
            var unitOfWork = new UnitOfWork();
            try
            {
                // Inside one transaction that is rolled back, so the counters stay as they were.
                unitOfWork.BeginTransaction();
                // Both calls run in the same transaction, and the rollback before the assertions
                // undoes whatever the functions changed.
                string first = Convert.ToString(unitOfWork.Session.CreateSQLQuery("SELECT " + function).UniqueResult());
                string second = Convert.ToString(unitOfWork.Session.CreateSQLQuery("SELECT " + function).UniqueResult());
                unitOfWork.RollbackTransaction();

                Assert.False(string.IsNullOrEmpty(first));
                Assert.NotEqual(first, second);
            }
            finally
            {
                unitOfWork.DisposeTransaction();
                unitOfWork.Dispose();
            }
        }
    }
}
