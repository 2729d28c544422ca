// Stand-in for the 1-Wire adapter driver and its TMEX API (see the README): the calls the program
// makes, answered by the simulated network of Network.cs as a real bus answers them.
using System;
using System.Collections.Generic;
using System.Threading;
using Microsoft.VisualBasic.CompilerServices;

namespace TMEX.LIB
{
  /// <summary>
  /// The adapter calls, callable unqualified from Visual Basic. Buffers are passed as their first
  /// element by reference and reached as a whole, as the native calls did. One adapter per
  /// process: every call takes the bus lock and the time the bus would take.
  /// </summary>
  [StandardModule]
  public static class TMEXLIB
  {
    static readonly object bus = new object();
    static double free;               // bus clock (ms) at which the last operation ends
    static int sessions;
    static List<Dev> sel = new List<Dev>();
    static int rom = -1;              // after a reset -1 (ROM command next), 0..7 Match ROM bytes, 8 selected
    static ulong want;
    static bool searched;

    public static short TMReadDefaultPort( ref short PortNum, ref short PortType )
    {
      PortNum = 1;
      PortType = 1;
      return 1;
    }

    public static int TMExtendedStartSession( short PortNum, short PortType, string Reserved )
    {
      lock( bus )
      {
        Net.Check();
        return ++sessions;
      }
    }

    /// <summary>1 when the network is there, 3 (network not found) when its file can't be read.</summary>
    public static short TMSetup( int h )
    {
      lock( bus ) return (short)( Net.Found ? 1 : 3 );
    }

    public static short TMClose( int h ) => 1;

    public static short TMEndSession( int h ) => 1;

    public static short TMTouchReset( int h )
    {
      lock( bus ) return Reset();
    }

    public static short TMTouchByte( int h, short outbyte )
    {
      lock( bus ) return (short)Touch( outbyte & 0xFF );
    }

    public static short TMTouchBit( int h, short outbit )
    {
      lock( bus )
      {
        Take( 0.1 );
        int r = outbit & 1;
        foreach( Dev d in sel.FindAll( Net.Reach ) ) r &= d.Bit( searched );
        return (short)r;
      }
    }

    /// <summary>Reset, then the block; each byte is replaced by the one read back.</summary>
    public static unsafe short TMBlockIO( int h, ref byte tran, short num )
    {
      lock( bus )
      {
        Reset();
        fixed( byte* p = &tran )
          for( int i = 0; i < num; i++ ) p[i] = (byte)Touch( p[i] );
        return num;
      }
    }

    /// <summary>Reset and Match ROM with the ROM in the state buffer: 1 when that device answers.</summary>
    public static unsafe short TMAccess( int h, ref byte state )
    {
      lock( bus )
      {
        Reset();
        Touch( 0x55 );
        fixed( byte* p = &state )
          for( int i = 0; i < 8; i++ ) Touch( p[i] );
        return (short)( sel.Count > 0 ? 1 : 0 );
      }
    }

    /// <summary>Selects the device of the state buffer by a search (no Match ROM): 1 when it answers, else 0.</summary>
    public static short TMStrongAccess( int h, ref byte state )
    {
      lock( bus )
      {
        Reset();
        Take( 13 );
        ulong id = Id( ref state );
        Select( Net.Devs.FindAll( d => d.Id == id && Net.Reach( d ) ), true );
        return (short)sel.Count;
      }
    }

    public static short TMFirst( int h, ref byte state )
    {
      lock( bus )
      {
        Net.Check();
        return Search( ref state, 0 );
      }
    }

    public static short TMNext( int h, ref byte state )
    {
      lock( bus ) return Search( ref state, Order( Id( ref state ) ) );
    }

    /// <summary>ROM(0) = 0: the ROM of the state buffer into ROM(0..7); else ROM(0..7) into the state buffer.</summary>
    public static unsafe short TMRom( int h, ref byte state, ref short ROM )
    {
      fixed( byte* s = &state )
      fixed( short* r = &ROM )
      {
        bool read = r[0] == 0;
        for( int i = 0; i < 8; i++ )
          if( read ) r[i] = s[i];
          else s[i] = (byte)r[i];
      }
      return 1;
    }

    /// <summary>Dallas CRC8 of len bytes from seed (the program asks for crcType 0, CRC8, only).</summary>
    public static unsafe short TMCRC( short len, ref byte buf, short seed, short crcType )
    {
      int crc = seed;
      fixed( byte* p = &buf )
        for( int i = 0; i < len; i++ ) crc = Dev.Crc8( crc, p[i] );
      return (short)crc;
    }

    // A byte takes about 0.6 ms at standard speed: the bus clock runs ahead and the caller waits.
    static void Take( double ms )
    {
      double now = Net.Ms;
      free = Math.Max( free, now ) + ms;
      if( free - now >= 1 ) Thread.Sleep( (int)( free - now ) );
    }

    static short Reset()
    {
      Take( 1 );
      sel = new List<Dev>();
      rom = -1;
      return (short)( Net.Devs.Exists( Net.Reach ) ? 1 : 0 );
    }

    static void Select( List<Dev> devs, bool bySearch )
    {
      sel = devs;
      rom = 8;
      searched = bySearch;
      devs.ForEach( d => d.Reset() );
    }

    static int Touch( int b )
    {
      Take( 0.6 );
      if( rom < 0 )
      {
        // ROM command: Skip ROM selects every device that hears it, Match ROM reads 8 bytes.
        Select( b == 0xCC ? Net.Devs.FindAll( Net.Reach ) : new List<Dev>(), false );
        if( b == 0x55 ) rom = 0;
        want = 0;
        return b;
      }
      if( rom < 8 )
      {
        want |= (ulong)b << 8 * rom;
        if( ++rom < 8 ) return b;
        Select( Net.Devs.FindAll( d => d.Id == want && Net.Reach( d ) ), false );
        sel.ForEach( d => d.Matched() );
        return b;
      }
      // Every selected device that still hears the bus gets the byte; the bus is their wired AND.
      int r = 0xFF;
      foreach( Dev d in sel.FindAll( Net.Reach ) ) r &= d.Touch( b );
      return b & r;
    }

    /// <summary>The next device in search order (ROM bits from bit 0 up) after the one given.</summary>
    static unsafe short Search( ref byte state, ulong after )
    {
      Reset();
      Take( 13 );
      Dev next = null;
      foreach( Dev d in Net.Devs )
        if( Net.Reach( d ) && Order( d.Id ) > after && ( next == null || Order( d.Id ) < Order( next.Id ) ) ) next = d;
      if( next == null ) return 0;
      fixed( byte* p = &state )
        for( int i = 0; i < 8; i++ ) p[i] = (byte)( next.Id >> 8 * i );
      Select( new List<Dev> { next }, true );
      return 1;
    }

    static unsafe ulong Id( ref byte state )
    {
      ulong id = 0;
      fixed( byte* p = &state )
        for( int i = 0; i < 8; i++ ) id |= (ulong)p[i] << 8 * i;
      return id;
    }

    static ulong Order( ulong id )
    {
      ulong r = 0;
      for( int i = 0; i < 64; i++, id >>= 1 ) r = r << 1 | id & 1;
      return r;
    }
  }
}
