// Stand-in for the 1-Wire adapter driver (see the README): the simulated network that TMEXLIB
// drives, read from a plain text file (its format is described in the shipped network.txt).
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;

namespace TMEX.LIB
{
  /// <summary>
  /// The devices of the network file, where they hang and the bus clock. Reloaded when the file
  /// changes; a device whose ROM stays in the file keeps its state (scratchpads, switches).
  /// </summary>
  internal static class Net
  {
    public static List<Dev> Devs = new List<Dev>();
    public static bool Found;
    static readonly Stopwatch clock = Stopwatch.StartNew();
    static string read;
    static DateTime stamp;

    public static double Ms => clock.Elapsed.TotalMilliseconds;

    /// <summary>A device answers when it hangs on the root or on a switched-on branch of a reachable coupler.</summary>
    public static bool Reach( Dev d ) => d.UpId == 0 || d.Up != null && d.Up.Branch == d.UpBranch && Reach( d.Up );

    /// <summary>Reads the file again if it or its time has changed. Returns false when it can't be read.</summary>
    public static bool Check()
    {
      string path = Environment.GetEnvironmentVariable( "TMEX_NETWORK" ) ??
        Path.Combine( Path.GetDirectoryName( typeof( Net ).Assembly.Location ), "network.txt" );
      DateTime t = File.GetLastWriteTimeUtc( path );
      if( t == stamp && path == read ) return Found;
      stamp = t;
      read = path;
      string[] lines;
      try { lines = File.ReadAllLines( path ); }
      catch( IOException ) { Devs = new List<Dev>(); return Found = false; }
      var devs = new List<Dev>();
      foreach( string line in lines )
      {
        // ROM PLACE [KEY=VALUE ...]; the ROM is written as the program shows it, family code last.
        string[] f = line.Split( '#' )[0].Split( (char[])null, StringSplitOptions.RemoveEmptyEntries );
        if( f.Length == 0 ) continue;
        var val = new Dictionary<string, double>();
        string[] place = f.Length >= 2 ? f[1].Split( '/' ) : new string[0];
        ulong id = 0, up = 0;
        bool ok = f.Length >= 2 && f[0].Length == 16 && ulong.TryParse( f[0], NumberStyles.HexNumber, CultureInfo.InvariantCulture, out id )
          && ( f[1] == "root" || place.Length == 2 && place[0].Length == 16 && ( place[1] == "main" || place[1] == "aux" )
            && ulong.TryParse( place[0], NumberStyles.HexNumber, CultureInfo.InvariantCulture, out up ) );
        for( int i = 2; ok && i < f.Length; i++ )
        {
          string[] kv = f[i].Split( '=' );
          if( kv.Length == 2 && double.TryParse( kv[1], NumberStyles.Float, CultureInfo.InvariantCulture, out double v ) ) val[kv[0]] = v;
          else ok = false;
        }
        // A ROM of all zeros is refused, as is a ROM given twice.
        if( !ok || id == 0 || devs.Exists( d => d.Id == id ) )
        {
          Console.Error.WriteLine( "TMEX stand-in: " + path + ": line refused: " + line );
          continue;
        }
        Dev dev = Devs.Find( d => d.Id == id );
        bool fresh = dev == null;
        if( fresh )
          switch( (byte)id )
          {
            case 0x28: dev = new DS18B20(); break;
            case 0x26: dev = new DS2438(); break;
            case 0x20: dev = new DS2450(); break;
            case 0x05: dev = new DS2405(); break;
            case 0x1F: dev = new DS2409(); break;
            default: dev = new Dev(); break;
          }
        dev.Id = id;
        dev.UpId = up;
        dev.UpBranch = f[1].EndsWith( "/aux" ) ? 1 : 0;
        dev.Val = val;
        if( fresh && dev is DS2405 key ) key.On = dev.Get( "out" ) != 0;
        devs.Add( dev );
      }
      foreach( Dev d in devs ) d.Up = devs.Find( u => u.Id == d.UpId && u is DS2409 ) as DS2409;
      Devs = devs;
      return Found = true;
    }
  }

  /// <summary>
  /// A device on the bus; this base class is a device of a family the program doesn't drive:
  /// it answers the ROM commands and nothing else.
  /// </summary>
  internal class Dev
  {
    public ulong Id, UpId;            // ROM, byte 0 (family) lowest; coupler above it, 0 = root
    public int UpBranch;              // 0 main, 1 aux of that coupler
    public DS2409 Up;
    public Dictionary<string, double> Val = new Dictionary<string, double>();
    protected int cmd, n;             // function command and bytes since it

    public double Get( string key, double def = 0 ) => Val.TryGetValue( key, out double v ) ? v : def;

    public void Reset() => n = -1;

    /// <summary>The master sends b; returns what the device drives (FF leaves the bus to the master).</summary>
    public int Touch( int b )
    {
      if( ++n == 0 ) cmd = b;
      return Answer( b );
    }

    protected virtual int Answer( int b ) => 0xFF;

    public virtual void Matched() { }

    public virtual int Bit( bool searched ) => 1;

    public static int Crc8( int crc, int b )
    {
      crc ^= b;
      for( int i = 0; i < 8; i++ ) crc = ( crc & 1 ) != 0 ? crc >> 1 ^ 0x8C : crc >> 1;
      return crc;
    }

    public static int Crc16( int crc, int b )
    {
      crc ^= b;
      for( int i = 0; i < 8; i++ ) crc = ( crc & 1 ) != 0 ? crc >> 1 ^ 0xA001 : crc >> 1;
      return crc;
    }

    protected static int Crc8( byte[] a )
    {
      int crc = 0;
      for( int i = 0; i < 8; i++ ) crc = Crc8( crc, a[i] );
      return crc;
    }
  }

  /// <summary>DS18B20 thermometer (family 28), powered from VDD. Reading: t (°C).</summary>
  internal class DS18B20 : Dev
  {
    // Scratchpad as at power-up: 85 °C, TH, TL and config recalled from the EEPROM.
    readonly byte[] sp = { 0x50, 0x05, 0x4B, 0x46, 0x7F, 0xFF, 0x0C, 0x10 };
    double done = -1;                 // bus clock at which the running conversion ends
    int code;                         // its resolution: 0..3 for 9..12 bits

    protected override int Answer( int b )
    {
      if( done >= 0 && Net.Ms >= done )
      {
        // The bits below the resolution read as 0.
        int raw = (int)Math.Round( Get( "t" ) * 16 ) & -( 1 << 3 - code );
        sp[0] = (byte)raw;
        sp[1] = (byte)( raw >> 8 );
        done = -1;
      }
      switch( cmd )
      {
        case 0x4E:   // Write Scratchpad: TH, TL, config, each kept as it arrives
          if( n >= 1 && n <= 3 ) sp[n + 1] = (byte)( n == 3 ? b & 0x60 | 0x1F : b );
          break;
        case 0xBE:   // Read Scratchpad: 8 bytes, then their CRC8
          if( n >= 1 ) return n <= 8 ? sp[n - 1] : n == 9 ? Crc8( sp ) : 0xFF;
          break;
        case 0x44:   // Convert T: reads 0 until done; typical times 75..600 ms (the maximum is 93.75..750)
          if( n > 0 ) return done >= 0 ? 0 : 0xFF;
          code = sp[4] >> 5 & 3;
          done = Net.Ms + ( 75 << code );
          break;
      }
      return 0xFF;
    }
  }

  /// <summary>DS2438 battery monitor (family 26). Readings: t (°C), vdd, vad (V), vsens (mV across the sense resistor).</summary>
  internal class DS2438 : Dev
  {
    readonly byte[] sp = new byte[8], mem = new byte[64];
    int pg;

    protected override int Answer( int b )
    {
      if( n == 1 ) pg = ( b & 7 ) * 8;
      switch( cmd )
      {
        case 0x4E:   // Write Scratchpad: page, then data
          if( n >= 2 && n <= 9 ) sp[n - 2] = (byte)b;
          break;
        case 0xBE:   // Read Scratchpad: page, then 8 bytes and their CRC8
          if( n >= 2 ) return n <= 9 ? sp[n - 2] : n == 10 ? Crc8( sp ) : 0xFF;
          break;
        case 0x48:   // Copy Scratchpad: of page 0 only the config bits 0-3 and the threshold are written
          if( n == 1 && pg > 0 ) Array.Copy( sp, 0, mem, pg, 8 );
          else if( n == 1 ) { mem[0] = (byte)( sp[0] & 0x0F ); mem[7] = sp[7]; }
          break;
        case 0xB8:   // Recall Memory; with IAD set the current register is always up to date
          if( n != 1 ) break;
          if( ( mem[0] & 1 ) != 0 ) Put( 5, Get( "vsens" ) / 0.2441 );
          Array.Copy( mem, pg, sp, 0, 8 );
          break;
        case 0x44:   // Convert T: 1/32 °C steps in bits 3-15
          if( n == 0 ) Put( 1, Math.Round( Get( "t" ) * 32 ) * 8 );
          break;
        case 0xB4:   // Convert V: 10 mV steps, VDD when AD (bit 3) is set, else VAD
          if( n == 0 ) Put( 3, Math.Max( 0, Math.Min( 1023, Get( ( mem[0] & 8 ) != 0 ? "vdd" : "vad" ) * 100 ) ) );
          break;
      }
      return 0xFF;
    }

    void Put( int at, double v )
    {
      int r = (int)Math.Round( v );
      mem[at] = (byte)r;
      mem[at + 1] = (byte)( r >> 8 );
    }
  }

  /// <summary>DS2450 quad A/D converter (family 20). Readings: a, b, c, d (V).</summary>
  internal class DS2450 : Dev
  {
    readonly byte[] mem = new byte[32];
    readonly List<int> send = new List<int>();
    int addr, crc;

    public DS2450()
    {
      // Power-on: 8-bit conversions, 2.56 V range, POR flag set; alarm limits 00/FF.
      for( int i = 0; i < 4; i++ )
      {
        mem[8 + 2 * i] = 0x08;
        mem[9 + 2 * i] = 0x8C;
        mem[17 + 2 * i] = 0xFF;
      }
    }

    protected override int Answer( int b )
    {
      if( n == 0 )
      {
        crc = 0;
        send.Clear();
      }
      if( n <= 2 ) crc = Crc16( crc, b );
      if( n == 1 ) addr = b;
      if( n == 2 && cmd == 0x3C )                    // input select mask, read-out control
      {
        Convert( addr );
        Send( crc );
      }
      if( n == 2 && cmd == 0xAA )                    // Read Memory: to the end, CRC16 after each page
        for( int a = addr & 31; a < 32; a++ )
        {
          send.Add( mem[a] );
          crc = Crc16( crc, mem[a] );
          if( a % 8 == 7 )
          {
            Send( crc );
            crc = 0;
          }
        }
      if( n < 3 || cmd != 0x55 ) return n >= 3 && n - 3 < send.Count ? send[n - 3] : 0xFF;
      // Write Memory: data, CRC16 (of command, address and data, then of address and data), read-back
      switch( ( n - 3 ) % 4 )
      {
        case 0:
          addr &= 31;
          crc = Crc16( n == 3 ? crc : addr, b );
          if( addr >= 8 ) mem[addr] = (byte)b;
          return 0xFF;
        case 1: return ~crc & 0xFF;
        case 2: return ~crc >> 8 & 0xFF;
        default: return mem[addr++];
      }
    }

    void Send( int c )
    {
      send.Add( ~c & 0xFF );
      send.Add( ~c >> 8 & 0xFF );
    }

    void Convert( int mask )
    {
      for( int i = 0; i < 4; i++ )
      {
        if( ( mask >> i & 1 ) == 0 ) continue;
        int bits = mem[8 + 2 * i] & 15;
        double range = ( mem[9 + 2 * i] & 1 ) != 0 ? 5.12 : 2.56;
        int raw = (int)Math.Max( 0, Math.Min( 65535, Math.Round( Get( "abcd"[i].ToString() ) / range * 65536 ) ) );
        raw &= 0xFFFF << 16 - ( bits == 0 ? 16 : bits );
        mem[2 * i] = (byte)raw;
        mem[2 * i + 1] = (byte)( raw >> 8 );
      }
    }
  }

  /// <summary>
  /// DS2405 addressable switch (family 05). Readings: out (1 = output on at power-up), level (PIO
  /// level while the output is off, 1 if not given). Match ROM toggles the output.
  /// </summary>
  internal class DS2405 : Dev
  {
    public bool On;

    public override void Matched() => On = !On;

    // After Match ROM: the output state (0 = on); after a search: the level sensed on PIO.
    public override int Bit( bool searched ) => On ? 0 : searched ? (int)Get( "level", 1 ) : 1;
  }

  /// <summary>DS2409 coupler (family 1F): switches its main or aux branch on the bus.</summary>
  internal class DS2409 : Dev
  {
    public int Branch = -1;           // 0 main, 1 aux, -1 all lines off

    protected override int Answer( int b )
    {
      // All Lines Off: confirmation 66. Smart-On Main/Aux: reset stimulus and branch presence (not
      // modelled: FF), then the command as confirmation, when the branch is switched on.
      if( cmd == 0x66 && n == 0 ) Branch = -1;
      if( cmd == 0x66 && n == 1 ) return 0x66;
      if( ( cmd == 0xCC || cmd == 0x33 ) && n == 3 )
      {
        Branch = cmd == 0xCC ? 0 : 1;
        return cmd;
      }
      return 0xFF;
    }
  }
}
