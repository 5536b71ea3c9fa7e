/*
 * Saves and restores form window state, position and size as comma-separated lines, one per form
 * name, in a text file under a relative path. `Write` reads the whole file, replaces the first
 * line for the form or appends one, then rewrites the file. `Read` applies each line for the form.
 * Lines have the shape `Name,State,X,Y,Width,Height`; for example, a normal form at (10,20) sized
 * 640x480 named `Main` becomes `Main,Normal,10,20,640,480`.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Drawing;

namespace SaDisplayLib
{
    public class CWinPos
    {
        private static readonly string Fname = "WinPosSize.txt";

        public static void Write(Form form)
        {
            var str = form.Name + "," + form.WindowState.ToString();

            //標準の時はサイズと位置を記録する
            if (form.WindowState == FormWindowState.Normal)
                str +=
                    "," + form.Location.X.ToString() + "," + form.Location.Y.ToString() +
                    "," + form.Size.Width.ToString() + "," + form.Size.Height.ToString();
            else
            {
                // For a minimized or maximized form, fixed numbers fill the four numeric fields so
                // every line keeps six fields.
                str += "," + 30 + "," + 40 + "," + 100 + "," + 200;
            }
            var winpos = new string[0];
            // An unreadable file is treated as empty, so the file is rewritten holding only this
            // form's line.
            try
            {
                if (File.Exists(Fname))
                    winpos = File.ReadAllLines(Fname, Encoding.Default);
            }
            catch (Exception) { }

            var found = false;
            for (var i = 0; i <= winpos.Length - 1; i++)
            {
                // A line is the form's when its first field is the form's name.
                if (winpos[i].StartsWith(form.Name + ","))
                {
                    found = true;
                    winpos[i] = str;
                    break;
                }
            }

            if (!found)
            {
                // The array grows by one and the old lines are copied in front of the new line.
                // The copy count reduces to `wp.Length`.
                var wp = winpos;
                winpos = new string[winpos.Length + 1];
                if (wp != null)
                    Array.Copy(wp, winpos, Math.Min(winpos.Length + 1, wp.Length));
                winpos[winpos.Length - 1] = str;
            }
            // Unlike the read, the write is not guarded, so a failure here propagates to the
            // caller.
            File.WriteAllLines(Fname, winpos, Encoding.Default);
        }

        public static void Read(Form form)
        {
            // Any failure is swallowed, such as a short line or a non-numeric field. Settings
            // already applied before the failure remain.
            try
            {
                var winpos = new string[0];
                if (File.Exists(Fname))
                    winpos = File.ReadAllLines(Fname, Encoding.Default);
                foreach (var line in winpos)
                {
                    if (line.StartsWith(form.Name + ","))
                    {
                        var data = line.Split(',');
                        switch (data[1])
                        {
                            case "Minimized":
                                form.WindowState = FormWindowState.Minimized;
                                break;
                            case "Maximized":
                                form.WindowState = FormWindowState.Maximized;
                                break;
                            // Any state text other than the two above restores a normal window at
                            // the saved location.
                            default:
                                form.WindowState = FormWindowState.Normal;
                                form.Location = new Point(Convert.ToInt32(data[2]), Convert.ToInt32(data[3]));
                                // Border styles whose names contain "Fixed" keep their own size.
                                // Only the position is restored for them.
                                if (!form.FormBorderStyle.ToString().Contains("Fixed"))
                                    form.Size = new Size(Convert.ToInt32(data[4]), Convert.ToInt32(data[5]));
                                break;
                        }
                    }
                }
            }
            catch (Exception) { }
        }
    }
}
