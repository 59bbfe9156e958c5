/*
 * Two machine kinds; Witech is zero, so default(MachineType) yields it.
 */
namespace brideRia
{
    public enum MachineType
    {
        Witech = 0,
        Chiron = 1
    }
}
