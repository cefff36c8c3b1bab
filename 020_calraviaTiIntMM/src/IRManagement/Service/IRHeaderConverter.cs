/*
 * Looks up a fixed two-byte code for each command ID from 1 to 32. The static constructor fills
 * the table once.
 */
using System;
using System.Collections;
using calravia.common.Exceptions;

namespace calravia.TiIntMM.IRManagement.Service
{
    class IRHeaderConverter
    {
        /// <summary>
        /// Public and mutable, so any caller can add or replace entries for the whole process.
        /// </summary>
        public static Hashtable ht;

        /// <summary>
        /// Runs once, before the first access. The keys are boxed ints, and these match int lookups
        /// because boxed ints compare by value.
        /// </summary>
        static IRHeaderConverter()
        {
            ht = new Hashtable();
            ht.Add(1, new byte[]{0x11,0x11});
            ht.Add(2, new byte[]{0x11,0x12});
            ht.Add(3, new byte[]{0x11,0x13});
            ht.Add(4, new byte[]{0x11,0x14});

            ht.Add(5, new byte[]{0x21,0x11}); 
            ht.Add(6, new byte[]{0x21,0x12});
            ht.Add(7, new byte[]{0x21,0x13}); 
            ht.Add(8, new byte[]{0x21,0x14});

            ht.Add(9, new byte[]{0x31,0x11});
            ht.Add(10, new byte[]{0x31,0x12});
            ht.Add(11, new byte[]{0x31,0x13});

            ht.Add(12, new byte[]{0x32,0x11});
            ht.Add(13, new byte[]{0x32,0x12});
            ht.Add(14, new byte[]{0x32,0x13});

            ht.Add(15, new byte[]{0x33,0x11});
            ht.Add(16, new byte[]{0x33,0x12});
            ht.Add(17, new byte[]{0x33,0x13});

            ht.Add(18, new byte[]{0x34,0x11});
            ht.Add(19, new byte[]{0x34,0x12});
            ht.Add(20, new byte[]{0x34,0x13});



            ht.Add(21, new byte[]{0x41,0x11}); 
            ht.Add(22, new byte[]{0x41,0x12});
            ht.Add(23, new byte[]{0x41,0x13}); 

            ht.Add(24, new byte[]{0x42,0x11});
            ht.Add(25, new byte[]{0x42,0x12});
            ht.Add(26, new byte[]{0x42,0x13});

            ht.Add(27, new byte[]{0x43,0x11});
            ht.Add(28, new byte[]{0x43,0x12});
            ht.Add(29, new byte[]{0x43,0x13});

            ht.Add(30, new byte[]{0x44,0x11});
            ht.Add(31, new byte[]{0x44,0x12});
            ht.Add(32, new byte[]{0x44,0x13});
        }

        /// <summary>
        /// For an ID outside 1 to 32 the Hashtable indexer returns null, so the result is null
        /// rather than an exception. The array returned is the same one stored in the table, so
        /// changing its bytes also changes what later lookups return.
        /// </summary>
        public static Byte[] GetPICCode(int commandID)
        {
            return (Byte[])ht[commandID];
        }

    }
}
