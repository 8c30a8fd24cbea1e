/*
 * Observable row tying one Pierwiastek to a Melt, with the amount kept as a string rather than a
 * number. The constructor stamps CreatedTime from the local clock. Id, the amount and both
 * references raise change events, but the two timestamps do not.
 */
using System;
using FluentValidation.Results;
using GalneRia.Entities.Interfaces;
using GalneRia.Validation;

namespace GalneRia.Entities.OEM
{
    public class MeltChemicalComposition : EntityBase, IdEntity
    {
        private int _id;
        private string _elementAmount;
        private Pierwiastek _element;
        private Melt _melt;

        public MeltChemicalComposition()
        {
            CreatedTime = DateTime.Now;
        }

        public virtual int Id
        {
            get { return _id; }
            protected set { Set(() => Id, ref _id, value); }
        }

        public virtual string ElementAmount
        {
            get { return _elementAmount; }
            set { Set(() => ElementAmount, ref _elementAmount, value); }
        }

        public virtual DateTime CreatedTime { get; protected set; }
        public virtual DateTime? ModifiedTime { get; set; }

        public virtual Pierwiastek Element
        {
            get { return _element; }
            set { Set(() => Element, ref _element, value); }
        }

        public virtual Melt Melt
        {
            get { return _melt; }
            set { Set(() => Melt, ref _melt, value); }
        }

        public override string ToString()
        {
            // Requires Element to be set, because its ToString is called directly. Example:
            // Element named "Cr", amount "0.5" and Id 12 give "Cr: 0.5 - #12".
            return (Element.ToString() + ": " + ElementAmount + " - #" + Id.ToString());
        }
    }
}
