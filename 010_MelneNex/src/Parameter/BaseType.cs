/*
 * Names the base value kinds: string, double, bool and int.
 */
namespace MelneNex.Parameter
{
    public enum BaseType
    {
        String,
        Double,
        Bool,
        Int
    };
}
