/*
 * Station record: St_name plus a platform count that may be null.
 */
using System;

namespace myproject.Models
{
    public class Station
    {
        public string St_name { get; set; }
        public Nullable<int> noOfPlatform { get; set; }
    }
}
