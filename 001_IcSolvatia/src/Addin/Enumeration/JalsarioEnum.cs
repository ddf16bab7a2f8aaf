/*
 * Three enumerations, each with None as zero: border positions W1, L1, W2 and L2, grain direction,
 * and panel type.
 */
namespace IcSolvatia.Addin.Enumeration
{
    public enum JalsarioBorder
    {
        None = 0,
        W1 = 1,
        L1 = 2,
        W2 = 3,
        L2 = 4
    }

    public enum JalsarioGrain
    {
        None = 0,
        Width = 1,
        Length = 2
    }

    public enum JalsarioPanelType
    {
        None = 0,
        Parametric = 1,
        UserSection = 2
    }
}
