// Stand-in for SQL Server, used because SQL Server can't be had on these machines.
// It listens on a loopback TCP port, speaks the part of TDS 7.4 that System.Data.SqlClient uses
// (PRELOGIN without encryption, LOGIN7, SQL batches, RPC calls of stored procedures and of
// sp_executesql, attention)
// and hands every statement on to MariaDB through MySqlConnector: every answer comes from MariaDB.
//   dotnet run -- [listen port, default 14330] [MariaDB host, default 127.0.0.1] [MariaDB port, default 3306]
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using MySqlConnector;

namespace SqlServerStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 14330;
            string mariaHost = args.Length > 1 ? args[1] : "127.0.0.1";
            int mariaPort = args.Length > 2 ? int.Parse(args[2]) : 3306;
            TcpListener listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1:" + port + ", MariaDB at " + mariaHost + ":" + mariaPort);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                Thread hilo = new Thread(() => new Sesion(client, mariaHost, mariaPort).Atender());
                hilo.IsBackground = true;
                hilo.Start();
            }
        }
    }

    internal sealed class Sesion
    {
        private const int TamanoPaquete = 4096;
        // SQL_Latin1_General_CP1_CI_AS
        private static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

        private readonly TcpClient cliente;
        private readonly NetworkStream red;
        private readonly string mariaHost;
        private readonly int mariaPort;
        private MySqlConnection maria;

        public Sesion(TcpClient cliente, string mariaHost, int mariaPort)
        {
            this.cliente = cliente;
            red = cliente.GetStream();
            this.mariaHost = mariaHost;
            this.mariaPort = mariaPort;
        }

        public void Atender()
        {
            try
            {
                while (true)
                {
                    byte tipo;
                    byte[] mensaje = LeerMensaje(out tipo);
                    if (mensaje == null) break;
                    switch (tipo)
                    {
                        case 0x12: Prelogin(); break;
                        case 0x10: if (!Login(mensaje)) return; break;
                        case 0x01: Lote(mensaje); break;
                        case 0x03: Rpc(mensaje); break;
                        // SQL Server answers an attention by cancelling the request that is
                        // running and sending a DONE with the ATTN bit. Here each request runs to
                        // completion before the next message is read, so this acknowledgement is
                        // sent without cancelling anything.
                        case 0x06: Enviar(Tokens.Done(0xFD, 0x20, 0)); break;
                        default:
                            Enviar(Error(0, "Tipo de mensaje TDS no soportado: " + tipo, 16), Tokens.Done(0xFD, 0x02, 0));
                            break;
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            finally
            {
                if (maria != null) maria.Dispose();
                cliente.Close();
            }
        }

        // ---------------------------------------------------------------- packets

        private byte[] LeerMensaje(out byte tipo)
        {
            MemoryStream cuerpo = new MemoryStream();
            tipo = 0;
            while (true)
            {
                byte[] cabecera = LeerExacto(8);
                if (cabecera == null) return null;
                tipo = cabecera[0];
                int largo = (cabecera[2] << 8) | cabecera[3];
                byte[] datos = LeerExacto(largo - 8);
                if (datos == null) return null;
                cuerpo.Write(datos, 0, datos.Length);
                if ((cabecera[1] & 0x01) != 0) return cuerpo.ToArray();
            }
        }

        private byte[] LeerExacto(int n)
        {
            byte[] b = new byte[n];
            int leidos = 0;
            while (leidos < n)
            {
                int r = red.Read(b, leidos, n - leidos);
                if (r <= 0) return null;
                leidos += r;
            }
            return b;
        }

        private void Enviar(params byte[][] partes)
        {
            MemoryStream todo = new MemoryStream();
            foreach (byte[] p in partes) todo.Write(p, 0, p.Length);
            EnviarTipo(0x04, todo.ToArray());
        }

        private void EnviarTipo(byte tipo, byte[] datos)
        {
            int pos = 0;
            byte numero = 1;
            do
            {
                int n = Math.Min(TamanoPaquete - 8, datos.Length - pos);
                bool ultimo = pos + n >= datos.Length;
                byte[] paquete = new byte[n + 8];
                paquete[0] = tipo;
                paquete[1] = (byte)(ultimo ? 0x01 : 0x00);
                paquete[2] = (byte)((n + 8) >> 8);
                paquete[3] = (byte)(n + 8);
                paquete[6] = numero++;
                Buffer.BlockCopy(datos, pos, paquete, 8, n);
                red.Write(paquete, 0, paquete.Length);
                pos += n;
            } while (pos < datos.Length);
        }

        // ---------------------------------------------------------------- prelogin and login

        private void Prelogin()
        {
            // VERSION, ENCRYPTION (not supported: the login stays in plain TDS), INSTOPT, THREADID, MARS.
            byte[][] opciones =
            {
                new byte[] { 0x0F, 0x00, 0x07, 0xD0, 0x00, 0x00 },
                new byte[] { 0x02 },
                new byte[] { 0x00 },
                new byte[0],
                new byte[] { 0x00 }
            };
            MemoryStream m = new MemoryStream();
            int desplazamiento = opciones.Length * 5 + 1;
            for (int i = 0; i < opciones.Length; i++)
            {
                m.WriteByte((byte)i);
                m.WriteByte((byte)(desplazamiento >> 8)); m.WriteByte((byte)desplazamiento);
                m.WriteByte((byte)(opciones[i].Length >> 8)); m.WriteByte((byte)opciones[i].Length);
                desplazamiento += opciones[i].Length;
            }
            m.WriteByte(0xFF);
            foreach (byte[] o in opciones) m.Write(o, 0, o.Length);
            EnviarTipo(0x04, m.ToArray());
        }

        private bool Login(byte[] d)
        {
            // Of LOGIN7, only the user, password and database fields are read. MariaDB checks the
            // user and password, and every other login field the client sends is ignored.
            string usuario = CampoLogin(d, 40);
            string clave = ClaveLogin(d);
            string baseDatos = CampoLogin(d, 68);
            try
            {
                MySqlConnectionStringBuilder cadena = new MySqlConnectionStringBuilder
                {
                    Server = mariaHost,
                    Port = (uint)mariaPort,
                    UserID = usuario,
                    Password = clave,
                    Database = baseDatos,
                    SslMode = MySqlSslMode.None,
                    AllowUserVariables = true,
                    Pooling = false
                };
                maria = new MySqlConnection(cadena.ConnectionString);
                maria.Open();
                using (MySqlCommand modo = new MySqlCommand("SET SESSION sql_mode = CONCAT(@@sql_mode, ',NO_BACKSLASH_ESCAPES')", maria))
                    modo.ExecuteNonQuery();
            }
            catch (MySqlException ex)
            {
                Enviar(Error(18456, "Login failed for user '" + usuario + "': " + ex.Message, 14), Tokens.Done(0xFD, 0x02, 0));
                return false;
            }
            Escritor w = new Escritor();
            // The previous database is always reported as "master", while SQL Server reports the
            // database the session actually had before.
            w.EnvChange(1, maria.Database, "master");
            w.EnvChangeBytes(7, Collation);
            w.Byte(0xAD);
            Escritor ack = new Escritor();
            ack.Byte(0x01);
            // The TDS version and server version in LOGINACK are fixed bytes, sent whatever the
            // client requested.
            ack.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            ack.BVarChar("Microsoft SQL Server");
            ack.Bytes(new byte[] { 0x0F, 0x00, 0x07, 0xD0 });
            w.UShort(ack.Largo); w.Bytes(ack.ToArray());
            // The packet size is always 4096, whatever LOGIN7 asked for, while SQL Server can
            // grant the size the client requests.
            w.EnvChange(4, TamanoPaquete.ToString(), TamanoPaquete.ToString());
            Enviar(w.ToArray(), Tokens.Done(0xFD, 0x00, 0));
            return true;
        }

        private static string CampoLogin(byte[] d, int posicion)
        {
            int desde = BitConverter.ToUInt16(d, posicion);
            int largo = BitConverter.ToUInt16(d, posicion + 2);
            return Encoding.Unicode.GetString(d, desde, largo * 2);
        }

        // LOGIN7 carries the password with each byte's nibbles swapped and XORed with 0xA5.
        private static string ClaveLogin(byte[] d)
        {
            int desde = BitConverter.ToUInt16(d, 44);
            int largo = BitConverter.ToUInt16(d, 46) * 2;
            byte[] b = new byte[largo];
            for (int i = 0; i < largo; i++)
            {
                int x = d[desde + i] ^ 0xA5;
                b[i] = (byte)(((x & 0x0F) << 4) | (x >> 4));
            }
            return Encoding.Unicode.GetString(b);
        }

        // ---------------------------------------------------------------- SQL batches

        private static readonly Regex Llamada = new Regex(@"^\s*(EXEC(?:UTE)?\s+)?([\w.\[\]]+)(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        private void Lote(byte[] d)
        {
            // The ALL_HEADERS block is skipped unread, so any transaction descriptor in it has no
            // effect. Transactions follow only the MariaDB session.
            int inicio = (int)BitConverter.ToUInt32(d, 0);
            string texto = Encoding.Unicode.GetString(d, inicio, d.Length - inicio);
            Match m = Llamada.Match(texto);
            string sql = texto;
            // The batch text is not translated from T-SQL. Apart from turning EXEC, or a bare
            // procedure name, into CALL, MariaDB runs the text as written, and anything only T-SQL
            // accepts fails with a MariaDB error.
            if (m.Success && (m.Groups[1].Success || EsProcedimiento(NombreLimpio(m.Groups[2].Value))))
                sql = "CALL " + NombreLimpio(m.Groups[2].Value) + "(" + m.Groups[3].Value.Trim().TrimEnd(';') + ")";
            try
            {
                using (MySqlCommand cmd = new MySqlCommand(sql, maria))
                {
                    List<byte[]> salida = new List<byte[]>();
                    Resultados(cmd, salida, 0xFD);
                    Enviar(salida.ToArray());
                }
            }
            catch (MySqlException ex)
            {
                // The error number is MariaDB's, not the number SQL Server would use for the same
                // failure.
                Enviar(Error(ex.Number, ex.Message, 16), Tokens.Done(0xFD, 0x02, 0));
            }
        }

        private static string NombreLimpio(string nombre)
        {
            nombre = nombre.Trim().Replace("[", "").Replace("]", "");
            int punto = nombre.LastIndexOf('.');
            return punto >= 0 ? nombre.Substring(punto + 1) : nombre;
        }

        private bool EsProcedimiento(string nombre)
        {
            using (MySqlCommand cmd = new MySqlCommand("SELECT COUNT(*) FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = DATABASE() AND ROUTINE_TYPE = 'PROCEDURE' AND ROUTINE_NAME = @nombre", maria))
            {
                cmd.Parameters.AddWithValue("@nombre", nombre);
                return Convert.ToInt64(cmd.ExecuteScalar()) > 0;
            }
        }

        // Runs the command and writes each result set (and the final DONE token) to salida.
        // Returns the rows affected.
        private long Resultados(MySqlCommand cmd, List<byte[]> salida, byte tokenFinal)
        {
            long afectados = 0;
            bool huboConjunto = false;
            using (MySqlDataReader r = cmd.ExecuteReader())
            {
                do
                {
                    if (r.FieldCount == 0) continue;
                    huboConjunto = true;
                    Columna[] columnas = Columnas(r);
                    Escritor w = new Escritor();
                    w.Byte(0x81);
                    w.UShort(columnas.Length);
                    foreach (Columna c in columnas)
                    {
                        // Every column goes out with user type 0 and the nullable flag set, unlike
                        // SQL Server, which reports each column's real nullability and flags.
                        w.Bytes(new byte[] { 0, 0, 0, 0, 0x01, 0x00 });
                        c.TipoInfo(w);
                        w.BVarChar(c.Nombre);
                    }
                    long filas = 0;
                    while (r.Read())
                    {
                        w.Byte(0xD1);
                        for (int i = 0; i < columnas.Length; i++)
                            columnas[i].Valor(w, r.IsDBNull(i) ? null : r.GetValue(i));
                        filas++;
                    }
                    salida.Add(w.ToArray());
                    salida.Add(Tokens.Done(tokenFinal == 0xFE ? (byte)0xFF : (byte)0xFD, 0x11, filas));
                } while (r.NextResult());
                afectados = Math.Max(r.RecordsAffected, 0);
            }
            if (tokenFinal == 0xFE) return afectados;
            if (huboConjunto)
            {
                // The last DONE of a batch closes it: clear its MORE bit.
                byte[] ultimo = salida[salida.Count - 1];
                ultimo[1] = 0x10;
            }
            else
            {
                salida.Add(Tokens.Done(0xFD, 0x10, afectados));
            }
            return afectados;
        }

        private static Columna[] Columnas(MySqlDataReader r)
        {
            Columna[] columnas = new Columna[r.FieldCount];
            var esquema = r.GetColumnSchema();
            for (int i = 0; i < columnas.Length; i++)
                columnas[i] = new Columna(r.GetName(i), r.GetFieldType(i), esquema[i].NumericScale ?? 0);
            return columnas;
        }

        // ---------------------------------------------------------------- RPC

        private void Rpc(byte[] d)
        {
            Lector l = new Lector(d);
            l.Pos = (int)BitConverter.ToUInt32(d, 0);
            int largoNombre = l.UShort();
            // ProcID 10 is sp_executesql: SQL text with parameters (its statement, its
            // declarations, then the values by name), which SqlClient sends for a text command
            // that has parameters. It runs as that text, the values bound by their names.
            int procId = largoNombre == 0xFFFF ? l.UShort() : 0;
            // Of the procedures called by ProcID, only sp_executesql is accepted. SQL Server also
            // accepts the others, such as sp_prepare and sp_execute.
            if (largoNombre == 0xFFFF && procId != 10)
            {
                Enviar(Error(2812, "Solo se admiten procedimientos por nombre y sp_executesql (ProcID " + procId + ")", 16), Tokens.Done(0xFE, 0x02, 0));
                return;
            }
            string procedimiento = procId == 10 ? null : NombreLimpio(l.Texto(largoNombre));
            l.UShort();
            List<ParametroRpc> parametros = new List<ParametroRpc>();
            try
            {
                while (l.Pos < d.Length && d[l.Pos] != 0xFF && d[l.Pos] != 0x80)
                    parametros.Add(ParametroRpc.Leer(l));
                if (procId == 10)
                {
                    procedimiento = (string)parametros[0].Valor;
                    parametros.RemoveRange(0, Math.Min(2, parametros.Count));
                }
                using (MySqlCommand cmd = new MySqlCommand(procedimiento, maria))
                {
                    cmd.CommandType = procId == 10 ? CommandType.Text : CommandType.StoredProcedure;
                    foreach (ParametroRpc p in parametros)
                    {
                        MySqlParameter mp = new MySqlParameter(p.Nombre.TrimStart('@'), p.Valor ?? DBNull.Value);
                        if (p.Salida) mp.Direction = p.Valor == null ? ParameterDirection.Output : ParameterDirection.InputOutput;
                        cmd.Parameters.Add(mp);
                    }
                    List<byte[]> salida = new List<byte[]>();
                    long afectados = Resultados(cmd, salida, 0xFE);
                    Escritor w = new Escritor();
                    // The return status is always 0, where SQL Server sends the value the
                    // procedure returned.
                    w.Byte(0x79); w.Int(0);
                    for (int i = 0; i < parametros.Count; i++)
                    {
                        if (!parametros[i].Salida) continue;
                        object valor = cmd.Parameters[i].Value;
                        if (valor == DBNull.Value) valor = null;
                        Columna c = new Columna(parametros[i].Nombre, valor == null ? typeof(string) : valor.GetType(), valor is decimal ? (int)((decimal.GetBits((decimal)valor)[3] >> 16) & 0xFF) : 0);
                        w.Byte(0xAC);
                        w.UShort(i);
                        w.BVarChar(parametros[i].Nombre);
                        w.Byte(0x01);
                        w.Bytes(new byte[] { 0, 0, 0, 0, 0, 0 });
                        c.TipoInfo(w);
                        c.Valor(w, valor);
                    }
                    salida.Add(w.ToArray());
                    salida.Add(Tokens.Done(0xFE, 0x10, afectados));
                    Enviar(salida.ToArray());
                }
            }
            catch (MySqlException ex)
            {
                Enviar(Error(ex.Number, ex.Message, 16), Tokens.Done(0xFE, 0x02, 0));
            }
            catch (InvalidOperationException ex)
            {
                Enviar(Error(2812, ex.Message, 16), Tokens.Done(0xFE, 0x02, 0));
            }
        }

        private static byte[] Error(int numero, string mensaje, byte clase)
        {
            Escritor cuerpo = new Escritor();
            cuerpo.Int(numero);
            cuerpo.Byte(1);
            cuerpo.Byte(clase);
            cuerpo.UShort(mensaje.Length);
            cuerpo.Bytes(Encoding.Unicode.GetBytes(mensaje));
            // The server name is fixed, the procedure name is empty and the line number is always
            // 1, whatever statement failed.
            cuerpo.BVarChar("stubs/sqlserver");
            cuerpo.BVarChar("");
            cuerpo.Int(1);
            Escritor w = new Escritor();
            w.Byte(0xAA);
            w.UShort(cuerpo.Largo);
            w.Bytes(cuerpo.ToArray());
            return w.ToArray();
        }

        // ---------------------------------------------------------------- types

        /// <summary>How one column or output value travels: its TYPE_INFO and its value bytes.</summary>
        private sealed class Columna
        {
            public readonly string Nombre;
            private readonly Type tipo;
            private readonly int escala;

            public Columna(string nombre, Type tipo, int escala)
            {
                Nombre = nombre;
                this.tipo = tipo;
                this.escala = Math.Min(escala, 38);
            }

            private bool Entero4 { get { return tipo == typeof(sbyte) || tipo == typeof(byte) || tipo == typeof(short) || tipo == typeof(ushort) || tipo == typeof(int); } }
            private bool Entero8 { get { return tipo == typeof(uint) || tipo == typeof(long) || tipo == typeof(ulong); } }

            public void TipoInfo(Escritor w)
            {
                // Types follow the .NET value type, not the declared column type. Strings become
                // NVARCHAR(MAX), binary becomes VARBINARY(MAX), decimals always have precision 38,
                // date-times become DATETIME2(7), times become TIME(7), and integers become INT or
                // BIGINT.
                if (tipo == typeof(bool)) { w.Byte(0x68); w.Byte(1); }
                else if (Entero4) { w.Byte(0x26); w.Byte(4); }
                else if (Entero8) { w.Byte(0x26); w.Byte(8); }
                else if (tipo == typeof(decimal)) { w.Byte(0x6A); w.Byte(17); w.Byte(38); w.Byte((byte)escala); }
                else if (tipo == typeof(float) || tipo == typeof(double)) { w.Byte(0x6D); w.Byte(8); }
                else if (tipo == typeof(DateTime)) { w.Byte(0x2A); w.Byte(7); }
                else if (tipo == typeof(TimeSpan)) { w.Byte(0x29); w.Byte(7); }
                else if (tipo == typeof(byte[])) { w.Byte(0xA5); w.UShort(0xFFFF); }
                else { w.Byte(0xE7); w.UShort(0xFFFF); w.Bytes(Collation); }
            }

            public void Valor(Escritor w, object v)
            {
                if (tipo == typeof(byte[]) || !(tipo == typeof(bool) || Entero4 || Entero8 || tipo == typeof(decimal) || tipo == typeof(float) || tipo == typeof(double) || tipo == typeof(DateTime) || tipo == typeof(TimeSpan)))
                {
                    if (v == null) { w.Bytes(BitConverter.GetBytes(ulong.MaxValue)); return; }
                    byte[] b = v as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                    w.Bytes(BitConverter.GetBytes((ulong)b.Length));
                    if (b.Length > 0) { w.Int(b.Length); w.Bytes(b); }
                    w.Int(0);
                    return;
                }
                if (v == null) { w.Byte(0); return; }
                if (tipo == typeof(bool)) { w.Byte(1); w.Byte((byte)(Convert.ToBoolean(v) ? 1 : 0)); }
                else if (Entero4) { w.Byte(4); w.Int(Convert.ToInt32(v)); }
                else if (Entero8) { w.Byte(8); w.Bytes(BitConverter.GetBytes(Convert.ToInt64(v))); }
                else if (tipo == typeof(decimal))
                {
                    decimal valor = Math.Round((decimal)v, Math.Min(escala, 28));
                    BigInteger entero = BigInteger.Abs(new BigInteger(valor * (decimal)Math.Pow(10, Math.Min(escala, 28))));
                    byte[] magnitud = new byte[16];
                    byte[] bytes = entero.ToByteArray();
                    Buffer.BlockCopy(bytes, 0, magnitud, 0, Math.Min(bytes.Length, 16));
                    w.Byte(17); w.Byte((byte)(valor < 0 ? 0 : 1)); w.Bytes(magnitud);
                }
                else if (tipo == typeof(float) || tipo == typeof(double)) { w.Byte(8); w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); }
                else if (tipo == typeof(DateTime))
                {
                    DateTime f = (DateTime)v;
                    w.Byte(8);
                    w.Bytes(Bytes(f.TimeOfDay.Ticks, 5));
                    w.Bytes(Bytes((f.Date - DateTime.MinValue).Days, 3));
                }
                else { w.Byte(5); w.Bytes(Bytes(((TimeSpan)v).Ticks, 5)); }
            }

            private static byte[] Bytes(long valor, int n)
            {
                byte[] b = new byte[n];
                Buffer.BlockCopy(BitConverter.GetBytes(valor), 0, b, 0, n);
                return b;
            }
        }

        /// <summary>One parameter of an RPC request: its name, whether it is OUTPUT, and its value.</summary>
        private sealed class ParametroRpc
        {
            public string Nombre;
            public bool Salida;
            public object Valor;

            public static ParametroRpc Leer(Lector l)
            {
                ParametroRpc p = new ParametroRpc();
                p.Nombre = l.Texto(l.Byte());
                p.Salida = (l.Byte() & 0x01) != 0;
                byte tipo = l.Byte();
                switch (tipo)
                {
                    case 0x1F: break;
                    case 0x30: p.Valor = l.Byte(); break;
                    case 0x32: p.Valor = l.Byte() != 0; break;
                    case 0x34: p.Valor = (short)l.UShort(); break;
                    case 0x38: p.Valor = l.Int(); break;
                    case 0x7F: p.Valor = l.Long(); break;
                    case 0x3E: p.Valor = BitConverter.Int64BitsToDouble(l.Long()); break;
                    case 0x3D: p.Valor = FechaDatetime(l.Int(), (uint)l.Int()); break;
                    case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6E: case 0x24:
                        {
                            l.Byte();
                            int n = l.Byte();
                            if (n > 0) p.Valor = ValorFijo(tipo, l, n);
                            break;
                        }
                    case 0x6A: case 0x6C:
                        {
                            l.Byte();
                            l.Byte();
                            int escala = l.Byte();
                            int n = l.Byte();
                            if (n > 0)
                            {
                                bool positivo = l.Byte() == 1;
                                byte[] magnitud = l.Bytes(n - 1);
                                BigInteger entero = new BigInteger(magnitud, isUnsigned: true);
                                decimal valor = (decimal)entero / (decimal)BigInteger.Pow(10, escala);
                                p.Valor = positivo ? valor : -valor;
                            }
                            break;
                        }
                    case 0x28:
                        {
                            int n = l.Byte();
                            if (n > 0) p.Valor = DateTime.MinValue.AddDays(Entero(l.Bytes(3)));
                            break;
                        }
                    case 0x29: case 0x2A: case 0x2B:
                        {
                            int escala = l.Byte();
                            int n = l.Byte();
                            if (n == 0) break;
                            int largoHora = escala <= 2 ? 3 : escala <= 4 ? 4 : 5;
                            long hora = Entero(l.Bytes(largoHora)) * (long)Math.Pow(10, 7 - escala);
                            if (tipo == 0x29) { p.Valor = new TimeSpan(hora); break; }
                            p.Valor = DateTime.MinValue.AddDays(Entero(l.Bytes(3))).AddTicks(hora);
                            if (tipo == 0x2B) l.Bytes(2);
                            break;
                        }
                    case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                        {
                            int maximo = l.UShort();
                            bool texto = tipo != 0xA5 && tipo != 0xAD;
                            if (texto) l.Bytes(5);
                            byte[] b = maximo == 0xFFFF ? l.Plp() : l.UShortBytes();
                            if (b != null) p.Valor = !texto ? b : (object)(tipo == 0xE7 || tipo == 0xEF ? Encoding.Unicode.GetString(b) : Encoding.Latin1.GetString(b));
                            break;
                        }
                    default:
                        throw new InvalidOperationException("Tipo de parámetro TDS no soportado: 0x" + tipo.ToString("X2"));
                }
                return p;
            }

            private static object ValorFijo(byte tipo, Lector l, int n)
            {
                byte[] b = l.Bytes(n);
                switch (tipo)
                {
                    case 0x26: return n == 1 ? b[0] : n == 2 ? BitConverter.ToInt16(b, 0) : n == 4 ? BitConverter.ToInt32(b, 0) : (object)BitConverter.ToInt64(b, 0);
                    case 0x68: return b[0] != 0;
                    case 0x6D: return n == 4 ? BitConverter.ToSingle(b, 0) : BitConverter.ToDouble(b, 0);
                    case 0x6E:
                        return n == 4 ? BitConverter.ToInt32(b, 0) / 10000m : (((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m;
                    case 0x6F:
                        return n == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                                      : FechaDatetime(BitConverter.ToInt32(b, 0), BitConverter.ToUInt32(b, 4));
                    default: return new Guid(b).ToString();
                }
            }

            private static DateTime FechaDatetime(int dias, uint tics)
            {
                return new DateTime(1900, 1, 1).AddDays(dias).AddMilliseconds(Math.Round(tics * 10 / 3.0));
            }

            private static long Entero(byte[] b)
            {
                long v = 0;
                for (int i = b.Length - 1; i >= 0; i--) v = (v << 8) | b[i];
                return v;
            }
        }
    }

    internal static class Tokens
    {
        public static byte[] Done(byte token, ushort estado, long filas)
        {
            byte[] b = new byte[13];
            b[0] = token;
            b[1] = (byte)estado; b[2] = (byte)(estado >> 8);
            b[3] = 0xC1;
            Buffer.BlockCopy(BitConverter.GetBytes(filas), 0, b, 5, 8);
            return b;
        }
    }

    internal sealed class Escritor
    {
        private readonly MemoryStream m = new MemoryStream();
        public int Largo { get { return (int)m.Length; } }
        public void Byte(byte b) { m.WriteByte(b); }
        public void Bytes(byte[] b) { m.Write(b, 0, b.Length); }
        public void UShort(int v) { m.WriteByte((byte)v); m.WriteByte((byte)(v >> 8)); }
        public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
        public void BVarChar(string s) { Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void EnvChange(byte tipo, string nuevo, string anterior)
        {
            Escritor c = new Escritor();
            c.Byte(tipo); c.BVarChar(nuevo); c.BVarChar(anterior);
            Byte(0xE3); UShort(c.Largo); Bytes(c.ToArray());
        }
        public void EnvChangeBytes(byte tipo, byte[] nuevo)
        {
            Byte(0xE3); UShort(nuevo.Length + 3); Byte(tipo); Byte((byte)nuevo.Length); Bytes(nuevo); Byte(0);
        }
        public byte[] ToArray() { return m.ToArray(); }
    }

    internal sealed class Lector
    {
        private readonly byte[] d;
        public int Pos;
        public Lector(byte[] d) { this.d = d; }
        public byte Byte() { return d[Pos++]; }
        public byte[] Bytes(int n) { byte[] b = new byte[n]; Buffer.BlockCopy(d, Pos, b, 0, n); Pos += n; return b; }
        public int UShort() { int v = BitConverter.ToUInt16(d, Pos); Pos += 2; return v; }
        public int Int() { int v = BitConverter.ToInt32(d, Pos); Pos += 4; return v; }
        public long Long() { long v = BitConverter.ToInt64(d, Pos); Pos += 8; return v; }
        public string Texto(int caracteres) { return Encoding.Unicode.GetString(Bytes(caracteres * 2)); }
        public byte[] UShortBytes() { int n = UShort(); return n == 0xFFFF ? null : Bytes(n); }
        public byte[] Plp()
        {
            ulong total = (ulong)Long();
            if (total == ulong.MaxValue) return null;
            MemoryStream m = new MemoryStream();
            while (true)
            {
                int n = Int();
                if (n == 0) return m.ToArray();
                m.Write(Bytes(n), 0, n);
            }
        }
    }
}
