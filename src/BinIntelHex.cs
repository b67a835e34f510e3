using System;
using System.IO;
using System.Text;

/*
 * Code to read in INTEL hex format files.
 * Handled record types:
 *
 *  DEFINITION                          CODE
 *  ==========                          ====
 *  DATA RECORD                         00
 *  END OF FILE RECORD                  01
 *  EXTENDED SEGMENT ADDRESS RECORD     02
 *  EXTENDED LINEAR ADDRESS RECORD      04
 *  START LINEAR ADDRESS RECORD         05 (ignored)
*/

namespace SunFlower
{
    class BinIntelHEX
    {

        private int extent;

        public byte[] HEXdata
        {
            get { return hexData; }
        }

        public int ExtentData
        {
            get { return extent; }
        }


        private byte[] hexData = new byte[0x20000];

        public BinIntelHEX()
        {
        }
        
        public BinIntelHEX(string fileName)
        {
            Parse(fileName);
        }

        //
        // Parse Intel HEX file line by line
        //
        public void Parse(string fileName)
        {
            // Every byte that no data record covers reads back as 0xFF, so unwritten gaps dump as
            // FF.
            for (int i = 0; i < hexData.Length; i++)
                hexData[i] = 0xff;  // blank

            using (StreamReader stream = new StreamReader(fileName))
            {
                // Extent and base are reset on each call, so parsing another file on the same
                // object starts fresh.
                extent = 0;
                int extendedAddr = 0;
                string st;
                while ((st = stream.ReadLine()) != null)
                {
                    Console.WriteLine(st);
                    // get record fields
                    int size = Convert.ToInt32(st.Substring(1, 2), 16);  // length of data, not including checksum
                    // Fields sit after the leading colon: length at 1-2, address at 3-6, type at
                    // 7-8, data from 9.
                    int addr = Convert.ToInt32(st.Substring(3, 4), 16);
                    int type = Convert.ToInt32(st.Substring(7, 2), 16);
                    byte[] data = new byte[size];
                    for (int i = 0; i < data.Length; i++)
                        data[i] = Convert.ToByte(st.Substring(9 + 2 * i, 2), 16);  // data in bytes
                    switch (type)
                    {
                        case 0:
                            {    // data
                                // Data past the 128 KB buffer is not program memory: it is skipped
                                // and left out of the extent.
                                if (extendedAddr + addr + size > hexData.Length) continue;
                                data.CopyTo(hexData, extendedAddr + addr);
                                break;
                            }
                        case 1:
                            {   // end of file record
                                // Lines after the end-of-file record are never read; the using
                                // block still closes the reader.
                                return;
                            }
                        case 2:
                            {   // extended segment address record
                                // Segment base is the value times 16, e.g. 0x1000 gives 0x10000.
                                extendedAddr = ((data[0] << 8) + data[1]) << 4;
                                break;
                            }
                        case 4:
                            {    // extended linear address
                                // Linear base is the upper 16 address bits, e.g. 0x0001 gives
                                // 0x10000.
                                extendedAddr = ((data[0] << 8) + data[1]) << 16;
                                break;
                            }
                        case 5:
                            {    // start linear address, not used here
                                break;
                            }
                    }
                    // One past the highest data address, e.g. base 0x10000, addr 0x0100, 16 bytes
                    // gives 0x10110.
                    if (type == 0) extent = Math.Max(extent, extendedAddr + addr + size);  // find total extent of HEX object
                }
            }
        }

        public override string ToString()
        {
            StringBuilder strout = new StringBuilder();
            // Dumps the whole buffer regardless of extent; five hex digits fit the top row 1FFF0.
            for (int i = 0; i < HEXdata.Length; i += 16)
            {
                StringBuilder line = new StringBuilder(i.ToString("X5") + ": ");
                for (int j = 0; j < 16; j++)
                {
                    line.Append((HEXdata[i + j]).ToString("X2"));
                    line.Append(" ");
                }
                strout.Append(line.Append("\r\n"));
            }
            return strout.ToString();
        }

    }
}
