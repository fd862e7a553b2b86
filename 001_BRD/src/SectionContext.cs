/*
 * Holds one Section reference, null until SetContext assigns it; no copy is made.
 */
using System;

namespace BRD
{
    [System.Serializable]
    public class SectionContext
    {
        private Section section = null;

        public void SetContext(Section section)
        {
            this.section = section;
        }

        public Section Section { get { return section; } }

    }

}
