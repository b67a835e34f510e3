/*
 * Turns a 14-digit time block into the display form yyyy.MM.dd  HH:mm:ss.
 */
using System;
using SunFlower.LineAssembly;

namespace SunFlower.IOParameters
{
    class BLK_TYPE_TIME_STR
    {
        string str;
        public BLK_TYPE_TIME_STR(byte[] content)
        {
            str = new String(BaseLineAssembly.toChar(content));
            // Insertions go from the highest index down, so each later position still points into
            // the original digits. Text shorter than 12 characters throws here.
            str = str.Insert(12, ":");
            str = str.Insert(10, ":");
            str = str.Insert(8, "  ");
            str = str.Insert(6, ".");
            str = str.Insert(4, ".");
        }
        public String Param
        {
            get { return str; }
        }
    }
}
