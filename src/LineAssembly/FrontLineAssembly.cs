/*
 * Typed Append overloads turn each operand into a byte array and hand it, with the command code,
 * to the base class's Append.
 */
using System.Linq;

namespace SunFlower.LineAssembly
{
    public class FrontLineAssembly : BaseLineAssembly
    {

        /// byte
        public void Append(int cmd)
        {
            // A command with no operand still goes through the base call, with an empty byte
            // array.
            base.Append(cmd, new byte[0]);
        }
        /// ushort
        public void Append(int cmd, ushort param)
        {
            base.Append(cmd, toByteArray(param));
        }

        /// uint
        public void Append(int cmd, uint param)
        {
            base.Append(cmd, toByteArray(param));
        }

        /// ushort, ushort
        public void Append(int cmd, ushort a, ushort b)
        {
            // The bytes of a come before the bytes of b.
            base.Append(cmd, toByteArray(a).Concat(toByteArray(b)).ToArray());
        }

        /// uint, uint
        public void Append(int cmd, uint a, uint b)
        {
            base.Append(cmd, toByteArray(a).Concat(toByteArray(b)).ToArray());
        }

        /// byte[]
        public new void Append(int cmd, byte[] param)
        {
            // The operand bytes are passed on unchanged.
            base.Append(cmd, param);
        }

        /// char[]
        public void Append(int cmd, char[] param)
        {
            base.Append(cmd, toByteArray(param));
        }
    }
}
