/*
 * Observable, validatable entity keyed by a string Id, with a note, a Gatunek reference and a list
 * of MeltChemicalComposition rows. The constructor stamps CreatedTime from the local clock, and
 * its setter is protected. ModifiedTime is nullable and, unlike the backed properties, is a plain
 * auto-property that raises no change events.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;
using GalneRia.Validation;

namespace GalneRia.Entities.OEM
{
    public class Melt : EntityBase
    {
        private string _id;
        private string _note;
        private Gatunek _materialGrade;
        private IList<MeltChemicalComposition> _chemicalComposition;

        public Melt()
        {
            CreatedTime = DateTime.Now;
            ChemicalComposition = new List<MeltChemicalComposition>();
        }

        public virtual string Id
        {
            get { return _id; }
            set { Set(() => Id, ref _id, value); }
        }

        public virtual string Note
        {
            get { return _note; }
            set { Set(() => Note, ref _note, value); }
        }

        public virtual DateTime CreatedTime { get; protected set; }
        public virtual DateTime? ModifiedTime { get; set; }

        public virtual Gatunek MaterialGrade
        {
            get { return _materialGrade; }
            set { Set(() => MaterialGrade, ref _materialGrade, value); }
        }

        public virtual IList<MeltChemicalComposition> ChemicalComposition
        {
            get { return _chemicalComposition; }
            set { Set(() => ChemicalComposition, ref _chemicalComposition, value); }
        }


        public override string ToString()
        {
            // Returns the string Id unchanged, so a Melt without an Id shows as null.
            return Id;
        }
    }
}
