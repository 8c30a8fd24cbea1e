/*
 * Persistable entity with a name and a list of NormaGatunekAsoc links, which starts empty.
 * ToString returns the name, and NormaGatunekAsoc uses it in its own label.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Norma : IdEntity
    {
        public Norma()
        {
            GatunekAsocList = new List<NormaGatunekAsoc>();
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }

        public virtual IList<NormaGatunekAsoc> GatunekAsocList { get; set; }

        public override string ToString()
        {
            return Nazwa;
        }
    }
}
