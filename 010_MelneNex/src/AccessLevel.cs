namespace MelneNex
{
    /// <summary>
    /// Explicit values keep the numbers 0 to 3 that NodeType shares.
    /// </summary>
    public enum AccessLevel
    {
        Everyone = 0,
        Readonly = 1,
        Admin = 2,
        God = 3
    }
}
