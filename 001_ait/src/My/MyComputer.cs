/*
 * Derives from the Visual Basic Computer device class and adds only a parameterless constructor.
 */
namespace ait.My {
internal class MyComputer : Microsoft.VisualBasic.Devices.Computer
{
public MyComputer() : base() {}
}
}
