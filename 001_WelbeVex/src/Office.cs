namespace WelbeVex
{
   using System;
   using System.Runtime.CompilerServices;
   using System.Runtime.InteropServices;
   /// <summary>
   /// IAutoField3 Interface
   /// Supports access to a field object in a table or index. Contains the definition and current value of the field.
   /// </summary>
   [ComImport]
   [Guid("E94E986F-C05A-42AB-BD91-DD6417AAF8CE")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual|TypeLibTypeFlags.FDispatchable)]
   public interface IAutoField3 : IAutoField2
   {
      #region IAutoField
      /// <summary>Property IAutoField.Application</summary>
      /// <remarks>Setting property IAutoField.Application</remarks>
      /// <value>IAutoApplication, size 4(x86) / 8(x64)</value>
      /// <dispid>1000(0x3E8)</dispid>
      [DispId(1000)]
      IAutoApplication Application
      {
         [DispId(1000)]
         [return: MarshalAs(UnmanagedType.Interface)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField.Parent</summary>
      /// <remarks>Setting property IAutoField.Parent</remarks>
      /// <value>IAutoBase, size 4(x86) / 8(x64)</value>
      /// <dispid>1001(0x3E9)</dispid>
      [DispId(1001)]
      IAutoBase Parent
      {
         [DispId(1001)]
         [return: MarshalAs(UnmanagedType.Interface)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField3.Value</summary>
      /// <remarks>Setting property IAutoField3.Value</remarks>
      /// <value>Object, size 4(x86) / 8(x64)</value>
      /// <dispid>1(0x1)</dispid>
      /// <seealso cref="IAutoField2.Value"/>
      [DispId(1)]
      object Value
      {
         [DispId(1)]
         [return: MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(1)]
         [param: In, MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField.Name</summary>
      /// <remarks>Setting property IAutoField.Name</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>2(0x2)</dispid>
      [DispId(2)]
      string Name
      {
         [DispId(2)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField.Info</summary>
      /// <remarks>Setting property IAutoField.Info</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>3(0x3)</dispid>
      [DispId(3)]
      string Info
      {
         [DispId(3)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField3.AsBoolean</summary>
      /// <remarks>Setting property IAutoField3.AsBoolean</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>4(0x4)</dispid>
      /// <seealso cref="IAutoField2.AsBoolean"/>
      [DispId(4)]
      bool AsBoolean
      {
         [DispId(4)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(4)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsCurrency</summary>
      /// <remarks>Setting property IAutoField3.AsCurrency</remarks>
      /// <value>Decimal, size 16(x86) / 16(x64)</value>
      /// <dispid>5(0x5)</dispid>
      /// <seealso cref="IAutoField2.AsCurrency"/>
      [DispId(5)]
      decimal AsCurrency
      {
         [DispId(5)]
         [return: MarshalAs(UnmanagedType.Currency)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(5)]
         [param: In, MarshalAs(UnmanagedType.Currency)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsDateTime</summary>
      /// <remarks>Setting property IAutoField3.AsDateTime</remarks>
      /// <value>DateTime, size 8(x86) / 8(x64)</value>
      /// <dispid>6(0x6)</dispid>
      /// <seealso cref="IAutoField2.AsDateTime"/>
      [DispId(6)]
      DateTime AsDateTime
      {
         [DispId(6)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(6)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsFloat</summary>
      /// <remarks>Setting property IAutoField3.AsFloat</remarks>
      /// <value>Double, size 8(x86) / 8(x64)</value>
      /// <dispid>7(0x7)</dispid>
      /// <seealso cref="IAutoField2.AsFloat"/>
      [DispId(7)]
      double AsFloat
      {
         [DispId(7)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(7)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsInteger</summary>
      /// <remarks>Setting property IAutoField3.AsInteger</remarks>
      /// <value>Int32, size 4(x86) / 4(x64)</value>
      /// <dispid>8(0x8)</dispid>
      /// <seealso cref="IAutoField2.AsInteger"/>
      [DispId(8)]
      int AsInteger
      {
         [DispId(8)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(8)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsString</summary>
      /// <remarks>Setting property IAutoField3.AsString</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>9(0x9)</dispid>
      /// <seealso cref="IAutoField2.AsString"/>
      [DispId(9)]
      string AsString
      {
         [DispId(9)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(9)]
         [param: In, MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsVariant</summary>
      /// <remarks>Setting property IAutoField3.AsVariant</remarks>
      /// <value>Object, size 4(x86) / 8(x64)</value>
      /// <dispid>10(0xA)</dispid>
      /// <seealso cref="IAutoField2.AsVariant"/>
      [DispId(10)]
      object AsVariant
      {
         [DispId(10)]
         [return: MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(10)]
         [param: In, MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField.Text</summary>
      /// <remarks>Setting property IAutoField.Text</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>11(0xB)</dispid>
      [DispId(11)]
      string Text
      {
         [DispId(11)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(11)]
         [param: In, MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField.IsNull</summary>
      /// <remarks>Setting property IAutoField.IsNull</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>12(0xC)</dispid>
      [DispId(12)]
      bool IsNull
      {
         [DispId(12)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      #endregion

      #region IAutoField Methods
      /// <summary>Clear</summary>
      [DispId(13)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void Clear();
      
      /// <summary>Property IAutoField.IsCalcField</summary>
      /// <remarks>Setting property IAutoField.IsCalcField</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>14(0xE)</dispid>
      [DispId(14)]
      bool IsCalcField
      {
         [DispId(14)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField.FieldType</summary>
      /// <remarks>Setting property IAutoField.FieldType</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>15(0xF)</dispid>
      [DispId(15)]
      string FieldType
      {
         [DispId(15)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>LoadImage</summary>
      [DispId(16)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void LoadImage([In][MarshalAs(UnmanagedType.BStr)] string FileName);
      
      /// <summary>LoadMemo</summary>
      [DispId(17)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void LoadMemo([In][MarshalAs(UnmanagedType.BStr)] string FileName); 
      #endregion
      #region IAutoField3
      /// <summary>Property IAutoField3.CanAccess</summary>
      /// <remarks>True if user can access this field.
      /// Setting property IAutoField3.CanAccess</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>20(0x14)</dispid>
      [DispId(20)]
      bool CanAccess
      {
         [DispId(20)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField3.AsDataString</summary>
      /// <remarks>Setting property IAutoField3.AsDataString</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>501(0x1F5)</dispid>
      [DispId(501)]
      string AsDataString
      {
         [DispId(501)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(501)]
         [param: In, MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      #endregion
   }
   
   /// <summary>
   /// IAutoField4 Interface
   /// Supports access to a field object in a table or index. Contains the definition and current value of the field.
   /// </summary>
   [ComImport]
   [Guid("ADECF363-A428-4719-A331-B8D215F5D31A")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual|TypeLibTypeFlags.FDispatchable)]
   public interface IAutoField4 : IAutoField3
   {
      #region IAutoField
      /// <summary>Property IAutoField.Application</summary>
      /// <remarks>Setting property IAutoField.Application</remarks>
      /// <value>IAutoApplication, size 4(x86) / 8(x64)</value>
      /// <dispid>1000(0x3E8)</dispid>
      [DispId(1000)]
      IAutoApplication Application
      {
         [DispId(1000)]
         [return: MarshalAs(UnmanagedType.Interface)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField.Parent</summary>
      /// <remarks>Setting property IAutoField.Parent</remarks>
      /// <value>IAutoBase, size 4(x86) / 8(x64)</value>
      /// <dispid>1001(0x3E9)</dispid>
      [DispId(1001)]
      IAutoBase Parent
      {
         [DispId(1001)]
         [return: MarshalAs(UnmanagedType.Interface)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField3.Value</summary>
      /// <remarks>Setting property IAutoField3.Value</remarks>
      /// <value>Object, size 4(x86) / 8(x64)</value>
      /// <dispid>1(0x1)</dispid>
      /// <seealso cref="IAutoField2.Value"/>
      [DispId(1)]
      object Value
      {
         [DispId(1)]
         [return: MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(1)]
         [param: In, MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField.Name</summary>
      /// <remarks>Setting property IAutoField.Name</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>2(0x2)</dispid>
      [DispId(2)]
      string Name
      {
         [DispId(2)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField.Info</summary>
      /// <remarks>Setting property IAutoField.Info</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>3(0x3)</dispid>
      [DispId(3)]
      string Info
      {
         [DispId(3)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField3.AsBoolean</summary>
      /// <remarks>Setting property IAutoField3.AsBoolean</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>4(0x4)</dispid>
      /// <seealso cref="IAutoField2.AsBoolean"/>
      [DispId(4)]
      bool AsBoolean
      {
         [DispId(4)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(4)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsCurrency</summary>
      /// <remarks>Setting property IAutoField3.AsCurrency</remarks>
      /// <value>Decimal, size 16(x86) / 16(x64)</value>
      /// <dispid>5(0x5)</dispid>
      /// <seealso cref="IAutoField2.AsCurrency"/>
      [DispId(5)]
      decimal AsCurrency
      {
         [DispId(5)]
         [return: MarshalAs(UnmanagedType.Currency)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(5)]
         [param: In, MarshalAs(UnmanagedType.Currency)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsDateTime</summary>
      /// <remarks>Setting property IAutoField3.AsDateTime</remarks>
      /// <value>DateTime, size 8(x86) / 8(x64)</value>
      /// <dispid>6(0x6)</dispid>
      /// <seealso cref="IAutoField2.AsDateTime"/>
      [DispId(6)]
      DateTime AsDateTime
      {
         [DispId(6)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(6)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsFloat</summary>
      /// <remarks>Setting property IAutoField3.AsFloat</remarks>
      /// <value>Double, size 8(x86) / 8(x64)</value>
      /// <dispid>7(0x7)</dispid>
      /// <seealso cref="IAutoField2.AsFloat"/>
      [DispId(7)]
      double AsFloat
      {
         [DispId(7)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(7)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsInteger</summary>
      /// <remarks>Setting property IAutoField3.AsInteger</remarks>
      /// <value>Int32, size 4(x86) / 4(x64)</value>
      /// <dispid>8(0x8)</dispid>
      /// <seealso cref="IAutoField2.AsInteger"/>
      [DispId(8)]
      int AsInteger
      {
         [DispId(8)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(8)]
         [param: In]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsString</summary>
      /// <remarks>Setting property IAutoField3.AsString</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>9(0x9)</dispid>
      /// <seealso cref="IAutoField2.AsString"/>
      [DispId(9)]
      string AsString
      {
         [DispId(9)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(9)]
         [param: In, MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField3.AsVariant</summary>
      /// <remarks>Setting property IAutoField3.AsVariant</remarks>
      /// <value>Object, size 4(x86) / 8(x64)</value>
      /// <dispid>10(0xA)</dispid>
      /// <seealso cref="IAutoField2.AsVariant"/>
      [DispId(10)]
      object AsVariant
      {
         [DispId(10)]
         [return: MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(10)]
         [param: In, MarshalAs(UnmanagedType.Struct)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField.Text</summary>
      /// <remarks>Setting property IAutoField.Text</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>11(0xB)</dispid>
      [DispId(11)]
      string Text
      {
         [DispId(11)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(11)]
         [param: In, MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      
      /// <summary>Property IAutoField.IsNull</summary>
      /// <remarks>Setting property IAutoField.IsNull</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>12(0xC)</dispid>
      [DispId(12)]
      bool IsNull
      {
         [DispId(12)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      #endregion

      #region IAutoField Methods
      /// <summary>Clear</summary>
      [DispId(13)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void Clear();
      
      /// <summary>Property IAutoField.IsCalcField</summary>
      /// <remarks>Setting property IAutoField.IsCalcField</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>14(0xE)</dispid>
      [DispId(14)]
      bool IsCalcField
      {
         [DispId(14)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField.FieldType</summary>
      /// <remarks>Setting property IAutoField.FieldType</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>15(0xF)</dispid>
      [DispId(15)]
      string FieldType
      {
         [DispId(15)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>LoadImage</summary>
      [DispId(16)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void LoadImage([In][MarshalAs(UnmanagedType.BStr)] string FileName);
      
      /// <summary>LoadMemo</summary>
      [DispId(17)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void LoadMemo([In][MarshalAs(UnmanagedType.BStr)] string FileName); 
      #endregion
      #region IAutoField3
      /// <summary>Property IAutoField3.CanAccess</summary>
      /// <remarks>True if user can access this field.
      /// Setting property IAutoField3.CanAccess</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>20(0x14)</dispid>
      [DispId(20)]
      bool CanAccess
      {
         [DispId(20)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoField3.AsDataString</summary>
      /// <remarks>Setting property IAutoField3.AsDataString</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>501(0x1F5)</dispid>
      [DispId(501)]
      string AsDataString
      {
         [DispId(501)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
         [DispId(501)]
         [param: In, MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]set;
      }
      #endregion
      #region IAutoField4
      /// <summary>Property IAutoField4.AsDataStream</summary>
      /// <remarks>Property accessor gets file as a data stream object.</remarks>
      /// <dispid>601(0x259)</dispid>
      [DispId(601)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      [return: MarshalAs(UnmanagedType.IUnknown)]//stream object
      object get_AsDataStream([MarshalAs(UnmanagedType.BStr)] out string FileName, [MarshalAs(UnmanagedType.BStr)] out string FileExtension);
      
      /// <summary>GetAsDataStream returns a data stream object that references the data in the field.</summary>
      /// <remarks>The file is specified as a file name and extension.</remarks>
      [DispId(602)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void GetAsDataStream([MarshalAs(UnmanagedType.BStr)] out string FileName, [MarshalAs(UnmanagedType.BStr)] out string FileExtension, [MarshalAs(UnmanagedType.IUnknown)]out object OutputStream);
      #endregion
   }
   
   /// <summary>
   /// IAutoField5 Interface
   /// Supports access to a field object in a table or index. Contains the definition and current value of the field.
   /// </summary>
   [ComImport]
   [Guid("0A813F89-8ADF-43B4-82AB-32798564292A")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual|TypeLibTypeFlags.FDispatchable)]
   public interface IAutoField5 : IAutoField4
   {
      #region IAutoField Methods
      /// <summary>Clear</summary>
      [DispId(13)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      new void Clear();
      
      /// <summary>LoadImage</summary>
      [DispId(16)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      new void LoadImage([In][MarshalAs(UnmanagedType.BStr)] string FileName);
      
      /// <summary>LoadMemo</summary>
      [DispId(17)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      new void LoadMemo([In][MarshalAs(UnmanagedType.BStr)] string FileName); 
      #endregion
      #region IAutoField4
      /// <summary>GetAsDataStream returns a data stream object that references the data in the field.</summary>
      /// <remarks>The file is specified as a file name and extension.</remarks>
      [DispId(602)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      new void GetAsDataStream([MarshalAs(UnmanagedType.BStr)] out string FileName, [MarshalAs(UnmanagedType.BStr)] out string FileExtension, [MarshalAs(UnmanagedType.IUnknown)]out object OutputStream);
      #endregion
      #region IAutoField5
      /// <summary>GetAsDataStreamEx returns a data stream object that references the data in the field.</summary>
      /// <remarks>The file is specified as a file name and extension.</remarks>
      [DispId(701)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      void GetAsDataStreamEx([MarshalAs(UnmanagedType.BStr)] out string FileName, [MarshalAs(UnmanagedType.BStr)] out string FileExtension, [MarshalAs(UnmanagedType.IUnknown)]out object OutputStream, [In] bool AllowReferenceOutput);
      #endregion
   }
   
   /// <summary>IAutoFieldInfo Interface</summary>
   [ComImport]
   [Guid("DEED36CC-2EB5-11D3-BA03-004005232B30")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual|TypeLibTypeFlags.FDispatchable)]
   public interface IAutoFieldInfo : IAutoBase
   {
      #region IAutoFieldInfo
      /// <summary>Property IAutoFieldInfo.Application</summary>
      /// <remarks>Setting property IAutoFieldInfo.Application</remarks>
      /// <value>IAutoApplication, size 4(x86) / 8(x64)</value>
      /// <dispid>1000(0x3E8)</dispid>
      [DispId(1000)]
      IAutoApplication Application
      {
         [DispId(1000)]
         [return: MarshalAs(UnmanagedType.Interface)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.Parent</summary>
      /// <remarks>Setting property IAutoFieldInfo.Parent</remarks>
      /// <value>IAutoBase, size 4(x86) / 8(x64)</value>
      /// <dispid>1001(0x3E9)</dispid>
      [DispId(1001)]
      IAutoBase Parent
      {
         [DispId(1001)]
         [return: MarshalAs(UnmanagedType.Interface)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.Name</summary>
      /// <remarks>Setting property IAutoFieldInfo.Name</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>1(0x1)</dispid>
      [DispId(1)]
      string Name
      {
         [DispId(1)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.Info</summary>
      /// <remarks>Setting property IAutoFieldInfo.Info</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>2(0x2)</dispid>
      [DispId(2)]
      string Info
      {
         [DispId(2)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.FieldType</summary>
      /// <remarks>Setting property IAutoFieldInfo.FieldType</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>4(0x4)</dispid>
      [DispId(4)]
      string FieldType
      {
         [DispId(4)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.IsCalcField</summary>
      /// <remarks>Setting property IAutoFieldInfo.IsCalcField</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>5(0x5)</dispid>
      [DispId(5)]
      bool IsCalcField
      {
         [DispId(5)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.IsImport</summary>
      /// <remarks>Setting property IAutoFieldInfo.IsImport</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>6(0x6)</dispid>
      [DispId(6)]
      bool IsImport
      {
         [DispId(6)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.IsExport</summary>
      /// <remarks>Setting property IAutoFieldInfo.IsExport</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>7(0x7)</dispid>
      [DispId(7)]
      bool IsExport
      {
         [DispId(7)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.IsGrid</summary>
      /// <remarks>Setting property IAutoFieldInfo.IsGrid</remarks>
      /// <value>Boolean, size 4(x86) / 4(x64)</value>
      /// <dispid>8(0x8)</dispid>
      [DispId(8)]
      bool IsGrid
      {
         [DispId(8)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.Size</summary>
      /// <remarks>Setting property IAutoFieldInfo.Size</remarks>
      /// <value>Int32, size 4(x86) / 4(x64)</value>
      /// <dispid>9(0x9)</dispid>
      [DispId(9)]
      int Size
      {
         [DispId(9)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      
      /// <summary>Property IAutoFieldInfo.ValidChars</summary>
      /// <remarks>Setting property IAutoFieldInfo.ValidChars</remarks>
      /// <value>String, size 4(x86) / 8(x64)</value>
      /// <dispid>10(0xA)</dispid>
      [DispId(10)]
      string ValidChars
      {
         [DispId(10)]
         [return: MarshalAs(UnmanagedType.BStr)]
         [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]get;
      }
      #endregion
   }
   
   /// <summary>IAutoFieldInfos Interface</summary>
   [ComImport]
   [Guid("DEED36D0-2EB5-11D3-BA03-004005232B30")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual|TypeLibTypeFlags.FDispatchable)]
   public interface IAutoFieldInfos : IAutoBase, System.Collections.IEnumerable
   {
      #region IAutoFieldInfos
      /// <summary>IAutoFieldInfos.GetEnumerator</summary>
      [DispId(-4)]
      [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
      new System.Collections.IEnumerator GetEnumerator();
      #endregion
   }
   
   /// <summary>Fields object that contains Field objects.</summary>
   [ComImport]
   [Guid("E82DA380-AEBA-11D2-B965-004005232B30")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual|TypeLibTypeFlags.FDispatchable)]
   public interface IAutoFields : IAutoBase, System.Collections.IEnumerable
   {
      #region IAutoFields
      /// <summary>IAutoFields.GetEnumerator</summary>
      [DispId(-4)]
      [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
      [MethodImpl(MethodImplOptions.InternalCall,
                                 MethodCodeType=MethodCodeType.Runtime)]
      [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
      new System.Collections.IEnumerator GetEnumerator();
      #endregion
   }
}
