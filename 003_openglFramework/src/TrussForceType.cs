namespace openglFramework
{
    /// <summary>
    /// Values 0 to 2 by order; default is TRUSS_FORCE.
    /// </summary>
    public enum TrussForceType
    { 
        TRUSS_FORCE,
        TRUSS_STRESS,
        TRUSS_STRAIN,
        /// <summary>No truss result: trusses are drawn uncoloured.</summary>
        None
    }
}
