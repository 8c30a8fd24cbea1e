/*
 * Declares persistence operations for reference-type entities: adding, updating and deleting
 * single items or sequences, and reading all rows or those matching a specification.
 */
using System.Collections.Generic;
using GalneRia.Specification;

namespace GalneRia.DataAccess
{
    public interface IRepository<T> where T : class
    {
        void Add(T entity);
        void Add(IEnumerable<T> items);
        void Update(T entity);
        void Delete(T entity);
        void Delete(IEnumerable<T> entities);

        IEnumerable<T> GetAll();
        IEnumerable<T> GetAllMatching(ISpecification<T> spec);
        T GetEntityMatching(ISpecification<T> spec);
    }
}
