/*
 * Room entity: integer id and a RoomNo that may be null.
 */
using System;
using System.Web;

namespace MYproject.Models
{
    public class Room
    {
        public int id { get; set; }
        public Nullable<int> RoomNo { get; set; }
    }
}
