using System.Collections.Generic;
using System.Linq;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    ///<summary>
    /// Implementacja obiektu encji dla tabeli Pracownik
    ///</summary>
    public class Pracownik : IdEntity, UserAccountEntity
    {
        /// <summary>
        /// Uprawnienia keys permissions by Funkcja.Id (the mapped funkcja_id) and Role keys the same
        /// objects by function name; both setters keep the two maps built from the same entries.
        /// </summary>
        private IDictionary<int, Uprawienie> _uprawnienia;
        private IDictionary<string, Uprawienie> _role;

        public Pracownik()
        {
            // Goes through the setter so Role starts empty, not null.
            Uprawnienia = new Dictionary<int, Uprawienie>();
        }

        public virtual int Id { get; protected set; }
        public virtual int Numer { get; set; }
        public virtual string Imie { get; set; }
        public virtual string Nazwisko { get; set; }
        public virtual string Login { get; set; }
        public virtual string Password { get; set; }
        public virtual bool Aktywny { get; set; }
        public virtual IDictionary<int, Uprawienie> Uprawnienia
        {
            get { return _uprawnienia; }
            set
            {
                _uprawnienia = value;
                // Needs every entry's Funkcja loaded and non-null; ToDictionary throws on a null
                // map or on two permissions whose function names are equal.
                _role = _uprawnienia.ToDictionary(x => x.Value.Funkcja.Nazwa, x => x.Value);
            }
        }
        public virtual IDictionary<string, Uprawienie> Role
        {
            get {
                // Rebuilt from Uprawnienia when empty, for instance after NHibernate sets the
                // backing data without the setter.
                if (_role == null || _role.Count == 0)
                {
                    _role = Uprawnienia.ToDictionary(x => x.Value.Funkcja.Nazwa, x => x.Value);
                }
                return _role; 
            }
            set
            {
                // Re-keys the incoming map by function Id; a repeated Id throws and a null value
                // throws before anything is assigned.
                Uprawnienia = value.ToDictionary(x => x.Value.Funkcja.Id, x => x.Value);
                _role = value;
            } 
        }

        public override string ToString()
        {
            return Nazwisko + ' ' + Imie;
        }

        

        
    }
}
