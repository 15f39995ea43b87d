/*
 * Prints the command-line usage for the tool's six modes, the same actions mMain dispatches on.
 * Print holds no state and only writes to the console.
 */
using System;

namespace ait
{
    public class cHelp
    {
        public cHelp()
        {
        }

        public void Print()
        {
            // Each mode line starts with a tab so it reads indented under the Usage heading.
            Console.WriteLine("\r\nUsage: ");
            Console.WriteLine("\tBorder: AIT.bin [--border] [image file] [border size as Integer] [Color as string]");
            Console.WriteLine("\tScale: AIT.bin [--scale] [image file] [size to scale to as percent(Integer)]");
            Console.WriteLine("\tBlack And White: AIT.bin [--bw] [image file]");
            Console.WriteLine("\tAlbum: AIT.bin [--album] [source dir] [destination Dir]");
            Console.WriteLine("\tConvert: AIT.bin [--convert] [source image] [destination image filetype(lower case)]");
            Console.WriteLine("\tShow this help: AIT.bin [--help]" + "\r\n");
        }
    }
}
