/*
 * Holds a record's metadata and converts it to and from a fixed 40-byte form: ten 0xAA marker
 * bytes followed by 30 bytes of fields. getHeader checks the marker before parsing, so an array
 * without it counts as headerless content instead of causing an error. The fields are packed with
 * BitConverter, so their byte order follows the machine's endianness.
 */
using System;
using System.Text;
using BSTClassLibrary;

namespace journal.record
{
    public class Header
    {
        /// <summary>
        /// Total serialized size. SIZE - SIGN_SIZE is the 30-byte field block that follows the
        /// marker.
        /// </summary>
        public const int SIZE = 40;
        public const int SIGN_SIZE = 10;

        private JDate date;
        private short topicType;
        private short type;
        private int start;
        private int end;
        private long length;
        private short version;


        /// <summary>
        /// start, end and length stay zero until they are set.
        /// </summary>
        public Header(JDate date, short topicType, short type, short version)
        {
            this.date = date;
            this.topicType = topicType;
            this.type = type;
            this.version = version;
        }

        /// <summary>
        /// Expects exactly the 30 field bytes without the marker, so a full header must first be
        /// sliced as getHeader does; any other length throws ArgumentException. Layout: ticks at
        /// offset 0 (8 bytes), topic type at 8, type at 10, start at 12, end at 16, length at 20 (8
        /// bytes), version at 28.
        /// </summary>
        public Header(byte[] bytes)
        {
            if (bytes.Length != (SIZE - SIGN_SIZE))
            {
                throw new ArgumentException();
            }

            Int64 ticks = BitConverter.ToInt64(bytes, 0);
            this.date = new JDate(ticks);
            this.topicType = BitConverter.ToInt16(bytes, 8);
            this.type = BitConverter.ToInt16(bytes, 10);
            this.start = BitConverter.ToInt32(bytes, 12);
            this.end = BitConverter.ToInt32(bytes, 16);
            this.length = BitConverter.ToInt64(bytes, 20);
            this.version = BitConverter.ToInt16(bytes, 28);
        }

        public void setDate(JDate date)
        {
            this.date = date;
        }

        public int getStart()
        {
            return this.start;
        }

        public void setStart(int start)
        {
            this.start = start;
        }

        public int getEnd()
        {
            return this.end;
        }

        public void setEnd(int end)
        {
            this.end = end;
        }

        public long getLength()
        {
            return this.length;
        }

        public void setLength(long length)
        {
            this.length = length;
        }

        public JDate getDate()
        {
            return this.date;
        }

        public short getTopicType()
        {
            return this.topicType;
        }

        public void setTopicType(short topicType)
        {
            this.topicType = topicType;
        }

        public short getType()
        {
            return this.type;
        }

        public void setType(short type)
        {
            this.type = type;
        }

        public short getVersion()
        {
            return version;
        }

        /// <summary>
        /// The marker is written first so getHeader can recognise the result, and the field bytes
        /// start at offset 10.
        /// </summary>
        public byte[] getBytes()
        {
            byte[] ret = new byte[SIZE];

            for (int i = 0; i < SIGN_SIZE; i++)
            {
                ret[i] = 0xAA;
            }
            Array.Copy(getFieldBytes(), 0, ret, SIGN_SIZE, 30);
            return ret;
        }

        /// <summary>
        /// These offsets must match those read by the byte-array constructor; changing one without
        /// the other breaks the round trip.
        /// </summary>
        private byte[] getFieldBytes()
        {
            byte[] bytes = new byte[30];
            Array.Copy(BitConverter.GetBytes(date.getTicks()), 0, bytes, 0, 8);
            Array.Copy(BitConverter.GetBytes(topicType), 0, bytes, 8, 2);
            Array.Copy(BitConverter.GetBytes(type), 0, bytes, 10, 2);
            Array.Copy(BitConverter.GetBytes(start), 0, bytes, 12, 4);
            Array.Copy(BitConverter.GetBytes(end), 0, bytes, 16, 4);
            Array.Copy(BitConverter.GetBytes(length), 0, bytes, 20, 8);
            Array.Copy(BitConverter.GetBytes(version), 0, bytes, 28, 2);
            return bytes;
        }

        /// <summary>
        /// Returns null for arrays shorter than 40 bytes or whose first ten bytes are not all 0xAA,
        /// so RTF content starting with '{' yields null. Bytes past offset 40 are ignored.
        /// </summary>
        public static Header getHeader(byte[] bytes)
        {

            if (bytes.Length >= Header.SIZE)
            {

                // flag
                bool isHeadBytes = true;
                for (int i = 0; i < SIGN_SIZE; i++)
                {
                    if (bytes[i] != 0xAA)
                    {
                        isHeadBytes = false;
                        break;
                    }
                }

                if (isHeadBytes)
                {
                    byte[] newarray = new byte[30];
                    Array.Copy(bytes, SIGN_SIZE, newarray, 0, 30);
                    return new Header(newarray);
                }
                else
                {
                    return null;
                }

            }
            else
            {
                return null;
            }
        }

        public void setVersion(short version)
        {
            this.version = version;
        }

        /// <summary>
        /// Always the fixed size, whatever the field values are.
        /// </summary>
        public int size()
        {
            return Header.SIZE;
        }


    }
}
