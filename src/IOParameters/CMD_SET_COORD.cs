/*
 * Sends command 0x20 with both coordinates as text and h as a number under the 0x88 block type.
 */
using System;
using System.Linq;

namespace SunFlower.IOParameters
{
    public class CMD_SET_COORD : FLABase
    {
        public CMD_SET_COORD(Double shirota, Double dolgota, UInt16 h) : base()
        {
            System.Globalization.CultureInfo ci = new System.Globalization.CultureInfo("en-us");
            data.Append(CMD.CMD_SET_COORD);
            // The en-us culture fixes '.' as the decimal separator, and G8 keeps eight significant
            // digits, so 37.61729876 is sent as 37.617299. dolgota goes into the X block and
            // shirota into the Y block.
            data.Append(CMD.BLK_TYPE_COORD_X, dolgota.ToString("G8",ci).ToCharArray());
            data.Append(CMD.BLK_TYPE_COORD_Y, shirota.ToString("G8",ci).ToCharArray());

            data.Append(CMD.BLK_TYPE_COORD_MBARS, h); 
        }
    }
}
