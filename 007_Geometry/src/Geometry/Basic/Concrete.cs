/*
 * Serializable record tying an integer ID, a name, an integer grade and a Volume together; every
 * field is public and writable.
 */
using System;

namespace Geometry.Basic
{
    [Serializable]
    public class Concrete
    {
        public int ConcreteID;
        public string ConcreteName;
        public int ConcreteGrade;
        public Volume ConcreteVolume;

        public Concrete(int concreteID, string concreteName, int concreteGrade, Volume volume)
        {
            this.ConcreteID = concreteID;
            this.ConcreteName = concreteName;
            this.ConcreteGrade = concreteGrade;
            this.ConcreteVolume = volume;
        }
        public Concrete()
        {
            // An unset record is marked by -1 for ID and grade, an empty name and no volume.
            this.ConcreteID = -1;
            this.ConcreteName = "";
            this.ConcreteGrade = -1;
            this.ConcreteVolume = null;
        }
    }
}
