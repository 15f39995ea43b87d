/*
 * Derives from the Visual Basic console application base and adds only a parameterless
 * constructor.
 */
namespace ait.My {
internal class MyApplication : Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase
{
public MyApplication() : base() {}
}
}
