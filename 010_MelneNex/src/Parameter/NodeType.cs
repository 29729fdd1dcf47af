/*
 * Node kinds where Inherit is -1 and the rest match AccessLevel numbers.
 */
namespace MelneNex.Parameter
{
    public enum NodeType
    {
        Inherit = -1,
        Everyone,
        Readonly,
        Admin = 3,
        God
    }
}
