/*
 * Generic persistence over the single NHibernate session taken from the unit of work at
 * construction, so every repository built from one unit of work shares its session and
 * transaction. Writes pass straight to the session's Save, Update and Delete, one call per item
 * for the list overloads. Reads either list every row of T through a criteria query or filter with
 * a specification's expression through QueryOver.
 */
using System.Collections.Generic;
using NHibernate.Linq;
using GalneRia.Specification;
using System.Linq;

namespace GalneRia.DataAccess
{
    public class Repository<T> : IRepository<T> where T : class
    {
        private readonly NHibernate.ISession _session;

        public Repository(IUnitOfWork unitOfWork)
        {
            _session = unitOfWork.Session;
        }

        public void Add(T entity)
        {
            _session.Save(entity);
        }

        public void Add(IEnumerable<T> items)
        {
            foreach (var item in items)
            {
                _session.Save(item);
            }
        }

        public void Update(T entity)
        {
            _session.Update(entity);
        }

        public void Delete(T entity)
        {
            _session.Delete(entity);
        }

        public void Delete(IEnumerable<T> entities)
        {
            foreach (var entity in entities)
            {
                _session.Delete(entity);
            }
        }

        public IEnumerable<T> GetAll()
        {
            return _session.CreateCriteria<T>().List<T>();
        }

        public IEnumerable<T> GetAllMatching(ISpecification<T> spec)
        {
            return _session.QueryOver<T>().Where(spec.SpecExpression).List();
        }

        public T GetEntityMatching(ISpecification<T> spec)
        {
            // Returns null when no row matches the specification's expression.
            return _session.QueryOver<T>().Where(spec.SpecExpression).SingleOrDefault();
        }
    }
}
