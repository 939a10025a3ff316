/*
 * Declares one enum whose four members take default values 0 to 3.
 */
namespace PellaZo
{
    public enum TDCType
	{
        DC1,
        DC2,
        DC3,
        DC4
	}
}
