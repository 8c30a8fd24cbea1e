/*
 * Persistable lookup with two name variants and an optional day count, whose ToString builds a
 * display label. Unlike the other entities here, its Id setter is public.
 */
using GalneRia.Entities.Interfaces;
using System.Linq;
using System.Text;

namespace GalneRia.Entities.OEM
{
    public class FormaPlatnosci : IdEntity
    {
        public FormaPlatnosci()
        {
        }

        public virtual int Id { get; set; }

        public virtual string NazwaPol { get; set; }

        public virtual string NazwaAng { get; set; }

        public virtual int? LiczbaDni { get; set; }

        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(NazwaPol);
            sb.Append(" ");

            // Example: NazwaPol "X" with LiczbaDni 1 gives "X 1 dzień", and with 30 gives "X 30
            // dni". With LiczbaDni null it gives just "X " with a trailing space.
            if (this.LiczbaDni != null)
            {
                sb.Append(LiczbaDni.Value);
                if (LiczbaDni.Value == 1)
                {
                    sb.Append(" dzień");
                }
                else sb.Append(" dni");
            }

            return sb.ToString();
        }
    }
}
