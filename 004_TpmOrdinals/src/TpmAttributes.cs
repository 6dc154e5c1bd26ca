/*
 * Declares marker attributes for fields and a comparer that sorts fields by their Order value. The
 * request classes tag fields with Order and Sha1. Size ties a byte array either to a fixed length
 * or to a sibling field that holds its length.
 */
using System;

namespace TpmOrdinals
{
   [AttributeUsage(AttributeTargets.Field)]
   public class HmacAttribute1 : Attribute
   {
      public bool Hmac1 = true; 
   }

   [AttributeUsage(AttributeTargets.Field)]
   public class HmacAttribute2 : Attribute
   {
      public bool Hmac2 = true; 
   }

   [AttributeUsage(AttributeTargets.Field)]
   public class Sha1Attribute : Attribute
   {
      public bool Sha1 = true;
   }

   [AttributeUsage(AttributeTargets.Field)]
   public class BypassAttribute : Attribute
   {
      public bool Bypass = true;
   }

   [AttributeUsage(AttributeTargets.Field)]
   /// <summary>
   /// Description: Specify the size of a field, either fixed or variable
   /// </summary>
   public class SizeAttribute : Attribute
   {
      /// <summary>
      /// VariableSize names another field as a plain string, such as "_encDataSize", so renaming
      /// that field without updating the string breaks the link.
      /// </summary>
      public int FixedSize=0;
      public string VariableSize;
      public SizeAttribute() { }
      public SizeAttribute(string variableSize) { VariableSize = variableSize; }
   }

   [AttributeUsage(AttributeTargets.Field)]
   /// <summary>
   /// Description: Specify order of a field
   /// </summary>
   public class OrderAttribute : Attribute
   {
      /// <summary>
      /// A double, so a field can be slotted between two others, for example 2.5 between 2 and 3.
      /// </summary>
      public double Order;
      public OrderAttribute() { }
      public OrderAttribute(double order) { Order = order; }
   }

   /// <summary>
   /// Description: Use this class to sort fields (by OrderAttribute)
   /// </summary>
   public class FieldInfoComparer : System.Collections.IComparer
   {
      public int Compare(object obj1, object obj2)
      {   
         // Both arguments must be FieldInfo objects; anything else makes the cast throw
         // InvalidCastException.
         OrderAttribute[] _attrs1 = (OrderAttribute[])((System.Reflection.FieldInfo)obj1).GetCustomAttributes(typeof(OrderAttribute), false);
         OrderAttribute[] _attrs2 = (OrderAttribute[])((System.Reflection.FieldInfo)obj2).GetCustomAttributes(typeof(OrderAttribute), false);

         // A field without an Order attribute sorts before any ordered field, and two unordered
         // fields compare equal; only the first Order attribute of each field is read.
         if (_attrs1.Length == 0 && _attrs2.Length == 0)
         {
            return 0;
         }else if (_attrs1.Length == 0)
         {
            return -1;
         }else if (_attrs2.Length == 0)
         {
            return 1;
         }
         else
         {
            return _attrs1[0].Order.CompareTo(_attrs2[0].Order);
         }
      }
   }
}
