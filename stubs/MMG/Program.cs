// Stand-in for the mesh generator MMG.EXE that the program runs through `cmd` (Create Mesh, Solver).
// MMG <base>: reads <base>.mol in the current folder and the hull-lines file (.mli) its HULF record
// names, and writes <base>.msh: NLONG panels lengthwise and NTOCZ round each section, the sections
// resampled by arc length and interpolated in X. No hydrodynamics: the groups are the aft, middle
// and fore thirds, the panel property is its area and the point property its depth below DRAUGHT.
// MMG <a.mol;b.mol;c> (Solver with several decks: the caller drops only the last name's extension)
// meshes a, b and c in turn.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

static class Program
{
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    static double Num(string s) => double.Parse(s, NumberStyles.Float, Inv);

    static string[] Words(string line) =>
        line.Split(new[] { ' ', '\t', ',' }, StringSplitOptions.RemoveEmptyEntries);

    static int Main(string[] args)
    {
        if (args.Length < 1) { Console.WriteLine("MMG: usage MMG <input file name without extension>"); return 1; }
        string[] names = args[0].Split(';');
        int rc = 0;
        for (int i = 0; i < names.Length; i++)
            rc |= Mesh(i < names.Length - 1 ? Path.ChangeExtension(names[i], null) : names[i]);
        return rc;
    }

    // Meshes the deck <name>.mol into <name>.msh.
    static int Mesh(string name)
    {
        string deck = name + ".mol";
        if (!File.Exists(deck)) { Console.WriteLine("MMG: cannot find input file " + Path.GetFullPath(deck)); return 1; }

        // Deck (.mol): first line is a name; then keywords, each followed by its value lines.
        string[] mol = File.ReadAllLines(deck);
        string hull = null;
        double draught = 0;
        int nlong = 0, ntocz = 0;
        for (int i = 1; i < mol.Length; i++)
        {
            switch (mol[i].Trim().ToUpperInvariant())
            {
                case "HULF": if (i + 2 < mol.Length) hull = mol[i + 2].Trim(); break;
                case "DRAUGHT": if (i + 1 < mol.Length) draught = Num(mol[i + 1].Trim()); break;
                case "MPAR":
                    if (i + 1 < mol.Length)
                    {
                        string[] w = Words(mol[i + 1]);
                        nlong = (int)Num(w[0]);
                        ntocz = (int)Num(w[1]);
                    }
                    break;
            }
        }
        if (string.IsNullOrEmpty(hull)) { Console.WriteLine("MMG: no hull file (HULF) in " + deck); return 1; }
        hull = hull.Replace('\\', Path.DirectorySeparatorChar);
        if (!File.Exists(hull)) { Console.WriteLine("MMG: cannot find hull file " + hull); return 1; }
        if (nlong < 1 || ntocz < 1) { Console.WriteLine("MMG: MPAR needs NLONG and NTOCZ of 1 or more"); return 1; }

        // Hull lines (.mli): comment; ELPP B NSECT; per section "X NPTS" and NPTS lines "Y Z KN".
        string[] mli = File.ReadAllLines(hull).Skip(1).Where(l => Words(l).Length > 0).ToArray();
        int nsect = (int)Num(Words(mli[0])[2]);
        var xs = new List<double>();
        var secs = new List<double[][]>();
        int at = 1;
        for (int s = 0; s < nsect; s++)
        {
            string[] head = Words(mli[at++]);
            int npts = (int)Num(head[1]);
            var pts = new double[npts][];
            for (int p = 0; p < npts; p++)
            {
                string[] w = Words(mli[at++]);
                pts[p] = new[] { Num(w[0]), Num(w[1]) };
            }
            if (npts > 0) { xs.Add(Num(head[0])); secs.Add(Resample(pts, ntocz)); }
        }
        if (secs.Count < 2) { Console.WriteLine("MMG: the hull file needs two sections or more"); return 1; }
        int[] order = Enumerable.Range(0, xs.Count).OrderBy(k => xs[k]).ToArray();
        double[] sx = order.Select(k => xs[k]).ToArray();
        double[][][] ss = order.Select(k => secs[k]).ToArray();

        // Nodes: NLONG+1 stations between the end sections, NTOCZ+1 points round each.
        var nodes = new List<double[]>();
        for (int i = 0; i <= nlong; i++)
        {
            double x = sx[0] + (sx[sx.Length - 1] - sx[0]) * i / nlong;
            int k = 0;
            while (k < sx.Length - 2 && x > sx[k + 1]) k++;
            double t = sx[k + 1] == sx[k] ? 0 : (x - sx[k]) / (sx[k + 1] - sx[k]);
            for (int j = 0; j <= ntocz; j++)
                nodes.Add(new[] { x, ss[k][j][0] + t * (ss[k + 1][j][0] - ss[k][j][0]), ss[k][j][1] + t * (ss[k + 1][j][1] - ss[k][j][1]) });
        }

        string mesh = name + ".msh";
        using (var w = new StreamWriter(mesh))
        {
            w.WriteLine("COORDINATES");
            for (int n = 0; n < nodes.Count; n++)
                w.WriteLine(string.Format(Inv, "{0} {1:0.#####} {2:0.#####} {3:0.#####} {4:0.#####}", n + 1, nodes[n][0], nodes[n][1], nodes[n][2], draught - nodes[n][2]));
            w.WriteLine("ENDCOORDINATES");
            w.WriteLine("PANELS");
            int id = 0;
            for (int i = 0; i < nlong; i++)
                for (int j = 0; j < ntocz; j++)
                {
                    int a = i * (ntocz + 1) + j + 1, b = a + ntocz + 1;
                    int group = 1 + 3 * i / nlong;
                    w.WriteLine(string.Format(Inv, "{0} {1} {2} {3} {4} {5} {6:0.#####}", ++id, a, b, b + 1, a + 1, group,
                        Area(nodes[a - 1], nodes[b - 1], nodes[b], nodes[a])));
                }
            w.WriteLine("ENDPANELS");
            w.WriteLine("GROUPS");
            w.WriteLine("1 Aft");
            w.WriteLine("2 Midbody");
            w.WriteLine("3 Fore");
            w.WriteLine("ENDGROUPS");
            w.WriteLine("POIPROPS");
            w.WriteLine("Depth");
            w.WriteLine("ENDPOIPROPS");
            w.WriteLine("PANPROPS");
            w.WriteLine("Area");
            w.WriteLine("ENDPANPROPS");
            Console.WriteLine("MMG: " + mesh + " written, " + nodes.Count + " nodes, " + id + " panels.");
        }
        return 0;
    }

    // n+1 points spaced evenly along the section polyline (Y, Z).
    static double[][] Resample(double[][] pts, int n)
    {
        var len = new double[pts.Length];
        for (int p = 1; p < pts.Length; p++)
            len[p] = len[p - 1] + Math.Sqrt(Math.Pow(pts[p][0] - pts[p - 1][0], 2) + Math.Pow(pts[p][1] - pts[p - 1][1], 2));
        var res = new double[n + 1][];
        int q = 0;
        for (int j = 0; j <= n; j++)
        {
            double d = len[len.Length - 1] * j / n;
            while (q < pts.Length - 2 && d > len[q + 1]) q++;
            if (pts.Length == 1) { res[j] = pts[0]; continue; }
            double seg = len[q + 1] - len[q];
            double t = seg == 0 ? 0 : (d - len[q]) / seg;
            res[j] = new[] { pts[q][0] + t * (pts[q + 1][0] - pts[q][0]), pts[q][1] + t * (pts[q + 1][1] - pts[q][1]) };
        }
        return res;
    }

    // Area of the quad a-b-c-d: half the length of the cross product of its diagonals.
    static double Area(double[] a, double[] b, double[] c, double[] d)
    {
        double[] p = { c[0] - a[0], c[1] - a[1], c[2] - a[2] }, q = { d[0] - b[0], d[1] - b[1], d[2] - b[2] };
        double x = p[1] * q[2] - p[2] * q[1], y = p[2] * q[0] - p[0] * q[2], z = p[0] * q[1] - p[1] * q[0];
        return 0.5 * Math.Sqrt(x * x + y * y + z * z);
    }
}
