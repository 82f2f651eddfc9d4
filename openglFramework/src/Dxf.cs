/*
 * Converts drawing entities to and from DXF text. The writer methods emit group-code/value line
 * pairs for POINT, LINE, ARC, CIRCLE, 3DFACE and POLYLINE to a TextWriter, put every entity on the
 * layer given to the constructor, and turn each Color into the nearest index of a palette built
 * once in the constructor. The reader methods each parse one entity from a TextReader that is
 * positioned just after the entity name. Each adds a geometry object to a caller-supplied
 * ArrayList and returns the "0" line that ends the entity, so the caller's dispatch loop can read
 * the next name. Numbers are written and parsed with the invariant culture, and the palette is the
 * only state the methods share.
 */
using System;
using System.Drawing;
using System.Diagnostics;
using System.IO;
using System.Globalization;
using System.Collections;
using openglFramework.Standard;

namespace openglFramework
{
	/// <summary>
	/// Writes and reads DXF ENTITIES group-code/value line pairs on a single layer, mapping between
	/// Color and a 256-entry indexed palette.
	/// </summary>
	public class Dxf
	{
		/// <summary>
		/// Layer name written after group code 8 in every entity; the readers have no case for code
		/// 8 and skip its value like any unknown code.
		/// </summary>
		private string defaultLayer;
		/// <summary>
		/// Palette indexed by group-62 value, used by GetStandardColor when reading and by
		/// BestMatch when writing, so changing an entry changes both directions.
		/// </summary>
		private Color[] AutocadColorTable;
		
		public Dxf(string defaultLayer)
		{
			this.defaultLayer=defaultLayer;
			// Index 0 is never set and stays Color.Empty, whose RGB is 0,0,0, so BestMatch can
			// return 0 for black.
			AutocadColorTable = new Color[256];
			// Indices 1 to 9 are fixed colours; both loops below start at 10, so these entries are
			// never overwritten.
			AutocadColorTable[1] = Color.FromArgb(255, 0, 0);
			AutocadColorTable[2] = Color.FromArgb(255, 255, 0);
			AutocadColorTable[3] = Color.FromArgb(0, 255, 0);
			AutocadColorTable[4] = Color.FromArgb(0, 255, 255);
			AutocadColorTable[5] = Color.FromArgb(0, 0, 255);
			AutocadColorTable[6] = Color.FromArgb(255, 0, 255);
			AutocadColorTable[7] = Color.FromArgb(255, 255, 255);
			AutocadColorTable[8] = Color.FromArgb(128, 128, 128);
			AutocadColorTable[9] = Color.FromArgb(192, 192, 192);
			// Every tenth index from 10 to 240 is a fully saturated hue stepping round the colour
			// wheel; the loops derive their shades from these, so all of them must be set before
			// the first loop runs.
			AutocadColorTable[10] = Color.FromArgb(255, 0, 0);
			AutocadColorTable[20] = Color.FromArgb(255, 63, 0);
			AutocadColorTable[30] = Color.FromArgb(255, 127, 0);
			AutocadColorTable[40] = Color.FromArgb(255, 191, 0);
			AutocadColorTable[50] = Color.FromArgb(255, 255, 0);
			AutocadColorTable[60] = Color.FromArgb(191, 255, 0);
			AutocadColorTable[70] = Color.FromArgb(127, 255, 0);
			AutocadColorTable[80] = Color.FromArgb(63, 255, 0);
			AutocadColorTable[90] = Color.FromArgb(0, 255, 0);
			AutocadColorTable[100] = Color.FromArgb(0, 255, 63);
			AutocadColorTable[110] = Color.FromArgb(0, 255, 127);
			AutocadColorTable[120] = Color.FromArgb(0, 255, 191);
			AutocadColorTable[130] = Color.FromArgb(0, 255, 255);
			AutocadColorTable[140] = Color.FromArgb(0, 191, 255);
			AutocadColorTable[150] = Color.FromArgb(0, 127, 255);
			AutocadColorTable[160] = Color.FromArgb(0, 63, 255);
			AutocadColorTable[170] = Color.FromArgb(0, 0, 255);
			AutocadColorTable[180] = Color.FromArgb(63, 0, 255);
			AutocadColorTable[190] = Color.FromArgb(127, 0, 255);
			AutocadColorTable[200] = Color.FromArgb(191, 0, 255);
			AutocadColorTable[210] = Color.FromArgb(255, 0, 255);
			AutocadColorTable[220] = Color.FromArgb(255, 0, 191);
			AutocadColorTable[230] = Color.FromArgb(255, 0, 127);
			AutocadColorTable[240] = Color.FromArgb(255, 0, 63);
			// for colors 20 through 29, 30 through 39, and so on through 250:
			// Fix half-tones
			int i;
			// Even shades of each hue step are the base scaled by 0.8, 0.6, 0.5 and 0.3 and
			// truncated; for index 30 (255,127,0), 32 becomes (204,101,0). At i=24 this writes 242
			// to 248 from 240.
			for (i = 1; i <= 24; i++)
			{
				// For i=1 the base is (255,0,0), giving 12 = (204,0,0), 14 = (153,0,0), 16 =
				// (127,0,0) from 127.5 truncated, and 18 = (76,0,0) from 76.5 truncated.
				AutocadColorTable[(i * 10) + 2] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.8),
					(int)(AutocadColorTable[i * 10].G * 0.8), (int)(AutocadColorTable[i * 10].B * 0.8));
				AutocadColorTable[(i * 10) + 4] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.6),
					(int)(AutocadColorTable[i * 10].G * 0.6), (int)(AutocadColorTable[i * 10].B * 0.6));
				AutocadColorTable[(i * 10) + 6] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.5),
					(int)(AutocadColorTable[i * 10].G * 0.5), (int)(AutocadColorTable[i * 10].B * 0.5));
				AutocadColorTable[(i * 10) + 8] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.3),
					(int)(AutocadColorTable[i * 10].G * 0.3), (int)(AutocadColorTable[i * 10].B * 0.3));
			}
			// Fix other half tones
			AutocadColorTable[11] = Color.FromArgb(255, 127, 127);
			// Each x1 entry is the hue tinted toward white, with no component below 127; the first
			// loop writes only even offsets, so these are not overwritten by it.
			AutocadColorTable[21] = Color.FromArgb(255, 159, 127);
			AutocadColorTable[31] = Color.FromArgb(255, 191, 127);
			AutocadColorTable[41] = Color.FromArgb(255, 223, 127);
			AutocadColorTable[51] = Color.FromArgb(255, 255, 127);
			AutocadColorTable[61] = Color.FromArgb(223, 255, 127);
			AutocadColorTable[71] = Color.FromArgb(191, 255, 127);
			AutocadColorTable[81] = Color.FromArgb(159, 255, 127);
			AutocadColorTable[91] = Color.FromArgb(127, 255, 127);
			AutocadColorTable[101] = Color.FromArgb(127, 255, 159);
			AutocadColorTable[111] = Color.FromArgb(127, 255, 191);
			AutocadColorTable[121] = Color.FromArgb(127, 255, 223);
			AutocadColorTable[131] = Color.FromArgb(127, 255, 255);
			AutocadColorTable[141] = Color.FromArgb(127, 223, 255);
			AutocadColorTable[151] = Color.FromArgb(127, 191, 255);
			AutocadColorTable[161] = Color.FromArgb(127, 159, 255);
			AutocadColorTable[171] = Color.FromArgb(127, 127, 255);
			AutocadColorTable[181] = Color.FromArgb(159, 127, 255);
			AutocadColorTable[191] = Color.FromArgb(191, 127, 255);
			AutocadColorTable[201] = Color.FromArgb(223, 127, 255);
			AutocadColorTable[211] = Color.FromArgb(255, 127, 255);
			AutocadColorTable[221] = Color.FromArgb(255, 127, 223);
			AutocadColorTable[231] = Color.FromArgb(255, 127, 191);
			AutocadColorTable[241] = Color.FromArgb(255, 127, 159);
			// Odd shades scale the light tint at index+1, yet the code reads i*10; with 11 =
			// (255,127,127) and 10 = (255,0,0), 13 becomes (204,0,0), the same as 12.
			for (i = 1; i <= 24; i++)
			{
				// This loop writes only the odd offsets 3, 5, 7 and 9, so the even shades from the
				// first loop and the x1 tints stay as set; at i=24 it fills 243 to 249.
				AutocadColorTable[(i * 10) + 3] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.8),
					(int)(AutocadColorTable[i * 10].G * 0.8), (int)(AutocadColorTable[i * 10].B * 0.8));
				AutocadColorTable[(i * 10) + 5] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.6),
					(int)(AutocadColorTable[i * 10].G * 0.6), (int)(AutocadColorTable[i * 10].B * 0.6));
				AutocadColorTable[(i * 10) + 7] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.5),
					(int)(AutocadColorTable[i * 10].G * 0.5), (int)(AutocadColorTable[i * 10].B * 0.5));
				AutocadColorTable[(i * 10) + 9] = Color.FromArgb((int)(AutocadColorTable[i * 10].R * 0.3),
					(int)(AutocadColorTable[i * 10].G * 0.3), (int)(AutocadColorTable[i * 10].B * 0.3));
			}
			// 250:
			AutocadColorTable[250] = Color.FromArgb(51, 51, 51);
			// 251:
			AutocadColorTable[251] = Color.FromArgb(91, 91, 91);
			// 252:
			AutocadColorTable[252] = Color.FromArgb(132, 132, 132);
			// 253:
			AutocadColorTable[253] = Color.FromArgb(173, 173, 173);
			// 254:
			AutocadColorTable[254] = Color.FromArgb(214, 214, 214);
			// 255:
			AutocadColorTable[255] = Color.FromArgb(255, 255, 255);
		}
		
		
		/// <summary>
		/// Only an ENTITIES section is written, with no HEADER or TABLES section; call WriteHeader,
		/// then entity writers, then WriteFooter.
		/// </summary>
		public void WriteHeader(System.IO.TextWriter tw)
		{
			tw.WriteLine("  0"); //start a section
			tw.WriteLine("SECTION"); 
			tw.WriteLine("  2"); 
			tw.WriteLine("ENTITIES"); 
		}
		
		public void WriteFooter(System.IO.TextWriter tw)
		{
			// Ends the ENTITIES section and the file, so this must be the last call on the writer;
			// it neither flushes nor closes tw.
			tw.WriteLine("  0");
			tw.WriteLine("ENDSEC");
			tw.WriteLine("  0");
			tw.WriteLine("EOF");
		}
		
		/// <summary>
		/// p1 needs at least three entries, read as x, y, z. Group codes are right-aligned to three
		/// characters, and because the readers trim every line they accept codes with or without
		/// this padding.
		/// </summary>
		public void WritePOINT(float[] p1,Color realColor,System.IO.TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("POINT");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			// Group 62 holds the nearest palette index, so an exported colour may shift to the
			// closest palette entry.
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			// The invariant culture always uses '.' as the decimal separator whatever the machine
			// locale, which matches the invariant parsing in the readers.
			tw.WriteLine(p1[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(p1[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(p1[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// The start point goes in codes 10, 20, 30 and the end point in 11, 21, 31, the same codes
		/// ReadLINE maps back into its p1 and p2.
		/// </summary>
		public void WriteLINE(float x1,float y1,float z1,float x2,float y2,float z2,Color realColor,System.IO.TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("LINE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(x1.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(y1.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(z1.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 11");
			tw.WriteLine(x2.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 21");
			tw.WriteLine(y2.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 31");
			tw.WriteLine(z2.ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// Radius and angles are written as given, with no unit conversion; ReadARC hands them to
		/// Arc unchanged, so a round trip keeps whatever units the caller used.
		/// </summary>
		public void WriteARC(float xCenter,float yCenter,float zCenter,float radius,float startAngle,float endAngle,float[] extrusionDir,Color realColor,System.IO.TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("ARC");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(xCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(yCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(zCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 40");
			tw.WriteLine(radius.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 50");
			tw.WriteLine(startAngle.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 51");
			tw.WriteLine(endAngle.ToString(CultureInfo.InvariantCulture));
			// Extrusion direction needs at least three entries.
			tw.WriteLine("210");
			tw.WriteLine(extrusionDir[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("220");
			tw.WriteLine(extrusionDir[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("230");
			tw.WriteLine(extrusionDir[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// Same layout as WriteARC without codes 50 and 51; extrusionDir again needs at least three
		/// entries.
		/// </summary>
		public void WriteCIRCLE(float xCenter,float yCenter,float zCenter,float radius,float[] extrusionDir,Color realColor,System.IO.TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("CIRCLE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(xCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(yCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(zCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 40");
			tw.WriteLine(radius.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("210");
			tw.WriteLine(extrusionDir[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("220");
			tw.WriteLine(extrusionDir[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("230");
			tw.WriteLine(extrusionDir[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// All four corners are always written. For a triangle, pass the third corner again as p4;
		/// Read3DFACE turns that repeated corner back into a Triangle.
		/// </summary>
		public void Write3DFACE(float[] p1,float[] p2,float[] p3,float[] p4,Color realColor,System.IO.TextWriter tw)
		{

			tw.WriteLine("  0");
			tw.WriteLine("3DFACE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(p1[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(p1[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(p1[2].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 11");
			tw.WriteLine(p2[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 21");
			tw.WriteLine(p2[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 31");
			tw.WriteLine(p2[2].ToString(CultureInfo.InvariantCulture));
			
			tw.WriteLine(" 12");
			tw.WriteLine(p3[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 22");
			tw.WriteLine(p3[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 32");
			tw.WriteLine(p3[2].ToString(CultureInfo.InvariantCulture));
			
			tw.WriteLine(" 13");
			tw.WriteLine(p4[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 23");
			tw.WriteLine(p4[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 33");
			tw.WriteLine(p4[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// The colour is written once on the POLYLINE header; the VERTEX records below carry only
		/// coordinates, with no layer or colour.
		/// </summary>
		public void WritePOLYLINE(float[,] points,Color realColor,System.IO.TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("POLYLINE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			// Group 70 value 8 marks a 3D polyline, whose vertices carry their own coordinates;
			// the polyline's own point is written as zero.
			tw.WriteLine("0.0");
			tw.WriteLine(" 20");
			tw.WriteLine("0.0");
			tw.WriteLine(" 30");
			tw.WriteLine("0.0");
			tw.WriteLine(" 70");
			tw.WriteLine("8");
			// Each row of points is one vertex and needs at least three columns; zero rows still
			// writes an empty sequence ending in SEQEND.
			for(int i=0;i<points.GetLength(0);i++)
			{
				tw.WriteLine("  0");
				tw.WriteLine("VERTEX");
				tw.WriteLine(" 10");
				tw.WriteLine(points[i,0].ToString(CultureInfo.InvariantCulture));
				tw.WriteLine(" 20");
				tw.WriteLine(points[i,1].ToString(CultureInfo.InvariantCulture));
				tw.WriteLine(" 30");
				tw.WriteLine(points[i,2].ToString(CultureInfo.InvariantCulture));
			}
			// SEQEND closes the vertex list; ReadPOLYLINE builds the Polyline when it meets this
			// name.
			tw.WriteLine("  0");
			tw.WriteLine("SEQEND");
		}
		
		/// <summary>
		/// Each reader is called after the entity name line and consumes code/value pairs until a
		/// "0" code, which it returns so the caller can read the next entity name. Unmentioned
		/// codes default to 0, and colour defaults to 7.
		/// </summary>
		public string ReadPOINT(System.IO.TextReader tr,ArrayList entityArray)
		{
			string pointString;
			int colIndex=7;
			float x=0,y=0,z=0;
		
			while(true)
			{
				pointString = tr.ReadLine();
				// A null line at end of stream throws here, so input must end with a "0" code.
				if(pointString.Trim()=="0")
				{
					// The Point is built only when the ending "0" arrives, so if a code appears
					// twice the later value wins.
					entityArray.Add(new Standard.Point(x,y,z,GetStandardColor(colIndex)));
					return pointString;
				}
				switch(pointString.Trim())
				{
					case "62": //Color 
						// A 62 value outside 0 to 255 fails the assert in debug builds and throws
						// IndexOutOfRange on lookup.
						colIndex=Convert.ToInt32(tr.ReadLine().Trim());
						break;

					case "10":
						// Convert.ToSingle throws FormatException on non-numeric text; the
						// exception leaves the method before Add, so nothing is added for that
						// entity.
						x = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					
					case "20":
						y = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					
					case "30":
						z = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					
					// Unknown codes skip their value line so pairs stay aligned.
					default:
						tr.ReadLine();
						break;
				}
			}		
		}

		public string ReadLINE(System.IO.TextReader tr,ArrayList entityArray)
		{
			string lineString;
			int colIndex=7;
			
			float[] p1 = new float[3];
			float[] p2 = new float[3];
			while(true)
			{
				lineString = tr.ReadLine();
				if(lineString.Trim()=="0")
				{
					// p1 and p2 are fresh arrays on each call and are handed straight to Line; any
					// coordinate whose code is absent stays 0.
					entityArray.Add(new Line(p1,p2,GetStandardColor(colIndex)));
					return lineString;
				}
				switch(lineString.Trim())
				{
					case "62": //Color 
						colIndex=Convert.ToInt32(tr.ReadLine());
						break;
					
					case "10": //The x-value of startpoint
						p1[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "20": //The y-value of startpoint
						p1[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "30": //The z-value of startpoint
						p1[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "11": //The x-value of endpoint
						p2[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "21": //The y-value of endpoint
						p2[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "31": //The z-value of endpoint
						p2[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}
		}
		
		/// <summary>
		/// Radius and both angles default to 0, so an ARC with no 50 or 51 code comes through with
		/// zero start and end angles.
		/// </summary>
		public string ReadARC(System.IO.TextReader tr,ArrayList entityArray)
		{
			string arcString;
			int colIndex=7;
			float[] c = new float[3];
			float r=0;
			float sa=0,ea=0;
			// Extrusion defaults to +Z when codes 210 to 230 are absent.
			double[] extrusionDir = new Double[] {0,0,1};
			while(true)
			{
				arcString = tr.ReadLine();
				if(arcString.Trim()=="0")
				{
					// Centre and radius are float while the direction is double. The argument
					// order is centre, radius, start, end, direction, colour.
					entityArray.Add(new Arc(c[0],c[1],c[2],r,sa,ea,extrusionDir,GetStandardColor(colIndex)));
					return arcString;
				}
				switch(arcString.Trim())
				{
					case "62": //Color 
						colIndex=Convert.ToInt32(tr.ReadLine());
						break;
					
					case "10":
						c[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					
					case "20":
						c[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					
					case "30":
						c[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;

					case "40":
						r = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;

					case "50":
						sa = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "51":
						ea = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "210":
						extrusionDir[0] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "220":
						extrusionDir[1] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "230":
						extrusionDir[2] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}		
		}
		
		/// <summary>
		/// Follows ReadARC without the angle codes; the direction again defaults to +Z when codes
		/// 210 to 230 are missing.
		/// </summary>
		public string ReadCIRCLE(System.IO.TextReader tr,ArrayList entityArray)
		{
			string circleString;
			int colIndex=7;
			float [] c=new float[3];
			float r=0;
			double[] extrusionDir = new Double[]{0,0,1};
			while(true)
			{
				circleString = tr.ReadLine();
				if(circleString.Trim()=="0")
				{
					entityArray.Add(new Circle(c[0],c[1],c[2],r,extrusionDir,GetStandardColor(colIndex)));
					return circleString;
				}
				switch(circleString.Trim())
				{
					case "62": //Color 
						colIndex=Convert.ToInt32(tr.ReadLine());
						break;
					
					case "10":
						c[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;

					case "20":
						c[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					
					case "30":
						c[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					
					case "40":
						r = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "210":
						extrusionDir[0] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "220":
						extrusionDir[1] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "230":
						extrusionDir[2] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}		
		}

		public string Read3DFACE(System.IO.TextReader tr,ArrayList entityArray)
		{
			string face3dString;
			int colIndex=7;

			// All corners start at the origin. A face with no 13, 23, 33 codes keeps p4 at the
			// origin, so it is read as a Quad unless p3 is also the origin.
			float [] p1 = new float[3];
			float [] p2 = new float[3];
			float [] p3 = new float[3];
			float [] p4 = new float[3];
			while(true)
			{
				face3dString = tr.ReadLine();
				if(face3dString.Trim()=="0")
				{
					
					// A fourth corner equal to the third is read as a triangle, matching how
					// three-sided faces are stored as four points.
					if(p3[0]==p4[0] && p3[1]==p4[1] && p3[2]==p4[2])
						entityArray.Add(new Triangle(p1,p2,p3,GetStandardColor(colIndex)) );
					else
						entityArray.Add(new Quad(p1,p2,p3,p4,GetStandardColor(colIndex)) );
					return face3dString;
				}
				switch(face3dString.Trim())
				{
					case "62": //set color
						colIndex=Convert.ToInt32(tr.ReadLine());
						break;
					
					case "10": //x1
						// The triangle test compares floats exactly, so a fourth corner that
						// differs from the third by any amount yields a Quad.
						p1[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "20": //y1
						p1[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "30": //z1
						p1[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					
					case "11": //x2
						p2[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "21": //y2
						p2[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "31": //z2
						p2[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;

					case "12": //x3
						p3[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "22": //y3
						p3[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "32": //z3
						p3[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					
					case "13": //x4
						p4[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "23": //y4
						p4[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "33": //z4
						p4[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					
					default:
						tr.ReadLine();
						break;
				}
			}		
		}

		/// <summary>
		/// Before the first "0", only code 62 is acted on; the header's 10, 20, 30 and 70 values
		/// are skipped, so the Polyline is built from its vertices alone.
		/// </summary>
		public string ReadPOLYLINE(System.IO.TextReader tr,ArrayList entityArray)
		{
			string polylineString;
			int colIndex=7;
						
			ArrayList points = new ArrayList();

			while(true)
			{
				polylineString = tr.ReadLine();
				switch(polylineString.Trim())
				{
					case "62": //set color
						colIndex=Convert.ToInt32(tr.ReadLine());
						break;

					// The first "0" code starts the vertex list; lines other than VERTEX or SEQEND
					// are ignored one at a time, not in pairs.
					case "0"://start read VERTICES
						// Trace: after "VERTEX", ReadVERTEX consumes pairs up to and including the
						// next "0", so the following ReadLine here yields either "VERTEX" or
						// "SEQEND".
						while(true)
						{
							polylineString = tr.ReadLine();
							switch(polylineString.Trim())
							{
								case "VERTEX":
									points.Add(ReadVERTEX(tr));
									break;

								case "SEQEND":
									// SEQEND's own "0" line is read and returned so callers see
									// the same return contract as other readers.
									Polyline item=new Polyline(points.Count,GetStandardColor(colIndex));
									// Vertices are added in file order, and the Polyline is sized
									// from points.Count before any vertex is added.
									foreach(float[] pp in points)
										item.AddVertex(pp);
									entityArray.Add(item);
									polylineString=tr.ReadLine();
									return polylineString;
								
								default:
									break;
							}
						}
						
					// Header value lines are skipped here, after their code line has been read at
					// the top of the loop.
					default:
						tr.ReadLine();
						break;
				}
			}
		}
		/// <summary>
		/// Reads after a VERTEX line and returns on its "0" code, so the outer loop next reads the
		/// following entity name.
		/// </summary>
		private float[] ReadVERTEX(System.IO.TextReader tr)
		{
			string vertexString;
			// A new array for each vertex keeps stored vertices from sharing storage; any
			// coordinate whose code is absent stays 0.
			float[] vertex=new float[3];
			while(true)
			{
				vertexString = tr.ReadLine();
				if(vertexString.Trim()=="0")
				{
					return vertex;
				}
				switch(vertexString.Trim())
				{

					case "10":
						vertex[0] = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					
					case "20":
						vertex[1] = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					
					case "30":
						vertex[2] = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					
					default:
						tr.ReadLine();
						break;
				}
			}		
		}

		/// <summary>
		/// FromArgb with three arguments gives alpha 255, but index 0 returns Color.Empty, whose
		/// alpha is 0, so colour 0 reads as a transparent black.
		/// </summary>
		public Color GetStandardColor(int id)
		{
			Debug.Assert(id>-1 && id<256);
			return AutocadColorTable[id];
		}


		
		/// <summary>
		/// Returns the palette index with the smallest RGB distance, ignoring alpha; on ties the
		/// lowest index wins because the compare is strict.
		/// </summary>
		public int BestMatch(Color originalColor)
		{
			// The first entry always beats double.MaxValue, so minIndex is assigned on the first
			// pass whatever the input.
			int minIndex =0;
			int index = 0;
			double minDist = double.MaxValue;
			// The scan covers all 256 entries, including 0. Several colours appear more than once:
			// white is both 7 and 255, and red is both 1 and 10. Under the lowest-index tie rule,
			// pure white maps to 7 and pure red maps to 1.
			foreach(Color CurColor in AutocadColorTable)
			{
				// Euclides distance
				int deltaR = originalColor.R-CurColor.R; 
				int deltaG = originalColor.G-CurColor.G; 
				int deltaB = originalColor.B-CurColor.B;
				// For (250,10,10), index 1 (255,0,0) is at distance sqrt(25+100+100) = 15.
				double dist = Math.Sqrt(deltaR*deltaR + deltaG*deltaG + deltaB*deltaB);
				if(dist<minDist) 
				{
					minDist=dist; 
					minIndex=index;
				}
				index++;
			}
			// The result always lies in 0 to 255, so it can be written as group 62 and read back
			// through GetStandardColor without leaving the table.
			return minIndex; 
		}

	}

}
