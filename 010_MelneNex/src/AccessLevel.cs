namespace MelneNex
{
    /// <summary>
    /// Explicit values keep the numbers that NodeType shares; Technician, between Readonly and
    /// Admin, has no node type of its own.
    /// </summary>
    public enum AccessLevel
    {
        Everyone = 0,
        Readonly = 1,
        Technician = 2,
        Admin = 3,
        God = 4
    }
}
