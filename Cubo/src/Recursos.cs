/*
 * Keeps a list of resource entries (name, path, description) in an XML store under the program
 * folder. Each entry's target is copied into Cubix\recurs, and its path is stored relative to the
 * startup folder. GuardaRecurso appends one entry, and CargaRecursos reads them all back with
 * absolute paths and icons. EditarRecurso and BorarRecurso rewrite the list: they wipe the store
 * with BorrarXML and save every kept entry again through GuardaRecurso. LoadRecurs fills a panel
 * with a ControlRecurso for each entry whose target still exists, and clicking its button copies
 * that entry into RecurSel.
 */
using System;
using System.IO;
using System.Xml;
using System.Windows.Forms;
using System.Drawing;
using System.Security;

namespace Cubo
{
    class Recursos
    {
        /// <summary>
        /// Store file read and written by every method; BorrarXML needs its Cubix\system folder to
        /// exist already, or creating the stream throws.
        /// </summary>
        string ruta = Application.StartupPath + @"\Cubix\system\recurs.cube";

        /// <summary>
        /// Last resource whose button was clicked in a panel filled by LoadRecurs; until then it
        /// holds a new Recurso.
        /// </summary>
        public Recurso RecurSel = new Recurso();

        /// <summary>
        /// Creates an empty store only when none exists, so saved entries survive restarts.
        /// </summary>
        public Recursos()
        {
            if (!File.Exists(ruta))
            {
                BorrarXML();
            }

        }

        /// <summary>
        /// Copies the target of recur into Cubix\recurs unless a copy is already there, rewrites
        /// recur.Ruta to the relative path and appends a Recurso element; an exception before Save
        /// leaves the file unchanged and is swallowed.
        /// </summary>
        public void GuardaRecurso(Recurso recur)
        {
            try
            {
                XmlTextReader reader = new XmlTextReader(ruta);
                XmlDocument documento = new XmlDocument();
                documento.Load(reader);
                // Closing the reader before Save releases the file so it can be rewritten at the
                // same path.
                reader.Close();
                XmlNode raiz;
                XmlDocumentFragment fragmento = documento.CreateDocumentFragment();
                //Si el acceso directo apunta a un archivo
                FileInfo file = new FileInfo(recur.Ruta);
                // Neither object checks that the path exists; dir.Name is the last path component
                // whichever kind the path turns out to be.
                DirectoryInfo dir = new DirectoryInfo(recur.Ruta);

                //el acceso directo es un archivo
                if (File.Exists(recur.Ruta))
                {
                    // si es un programa EXE
                    if (file.Extension == ".exe")
                    {
                        //Si no existe el directorio, lo crea y copia el programa dentro
                        if (File.Exists(Application.StartupPath + @"\Cubix\recurs\" + file.Directory.Name + @"\" + file.Name))
                        {
                            
                        }

                        else
                            CopiarCarpeta.CopyFolder(file.Directory.ToString(), Application.StartupPath + @"\Cubix\recurs\" + file.Directory.Name);

                        // For an .exe the whole containing folder is copied, and the stored path
                        // keeps that folder as a level, e.g. C:\Juegos\Tetris\tetris.exe becomes
                        // \Cubix\recurs\Tetris\tetris.exe; the check is case-sensitive, so .EXE
                        // goes to the plain-file branch.
                        recur.Ruta = @"\Cubix\recurs\" + file.Directory.Name + @"\" + file.Name;
                    }
                    //si no es un programa
                    else
                    {

                        // Other files are copied flat into Cubix\recurs, so same-named files from
                        // different folders share one copy, and the one already there is kept.
                        if (!File.Exists(Application.StartupPath + @"\Cubix\recurs\" + file.Name))
                            File.Copy(file.FullName, Application.StartupPath + @"\Cubix\recurs\" + file.Name, true);

                        recur.Ruta = @"\Cubix\recurs\" + file.Name;

                    }
                }

                //El acceso directo es una carpeta
                else
                {
                    
                    if (Directory.Exists(recur.Ruta))
                    {
                        // A folder is copied only when no folder of that name is there yet.
                        if (!Directory.Exists(Application.StartupPath + @"\Cubix\recurs\" + dir.Name))
                            CopiarCarpeta.CopyFolder(dir.FullName, Application.StartupPath + @"\Cubix\recurs\" + dir.Name);

                        recur.Ruta = @"\Cubix\recurs\" + dir.Name;
                    }
                    
                    // Also reached when the path is neither a file nor a folder, so a missing
                    // target is still saved, under \Cubix\recurs\ plus its last path component.
                    recur.Ruta = @"\Cubix\recurs\" + dir.Name;
                }

                // Escape turns characters such as & and < into entities so free text cannot break
                // the InnerXml parse.
                fragmento.InnerXml = @"<Recurso><titulo>" + SecurityElement.Escape(recur.Nombre) + @"</titulo><ruta>" + SecurityElement.Escape(recur.Ruta) + @"</ruta><descripcion>" + SecurityElement.Escape(recur.Descripcion) + @"</descripcion></Recurso>";
                raiz = documento.DocumentElement;
                // The whitespace between the tags written by BorrarXML is dropped on load, so an
                // empty root has no LastChild; InsertAfter with a null reference inserts at the
                // start, which is then also the end.
                raiz.InsertAfter(fragmento, raiz.LastChild);
                documento.Save(ruta);
            }
            catch
            { }  
        }

        /// <summary>
        /// Replaces every entry equal to oldrecur in all three fields with newrecur, keeping the
        /// order; re-saved entries already have their copies in Cubix\recurs, so GuardaRecurso
        /// skips copying them.
        /// </summary>
        public void EditarRecurso(Recurso oldrecur, Recurso newrecur)
        {
            Recurso[] recursos = CargaRecursos();

            // The store is emptied before rewriting, so only the entries CargaRecursos managed to
            // read are written back.
            BorrarXML();

            // Length - 1 skips the unfilled trailing slot that CargaRecursos always leaves.
            for (int i = 0; i < recursos.Length - 1; i++)
            {
                if (recursos[i].Ruta == oldrecur.Ruta && recursos[i].Nombre == oldrecur.Nombre && recursos[i].Descripcion == oldrecur.Descripcion)
                    GuardaRecurso(newrecur); 
                else
                    GuardaRecurso(recursos[i]);
            }
        }

        public void BorrarXML()
        {
			File.Delete(ruta);
            FileStream stnew = new FileStream(ruta, FileMode.Create, FileAccess.Write);
            StreamWriter wrnew = new StreamWriter(stnew);
            wrnew.WriteLine("<RECURSOS>");
            wrnew.WriteLine("</RECURSOS>");
            wrnew.Close();
            stnew.Close();
        }

        /// <summary>
        /// Removes each entry equal to recur in name, path and description and deletes its copy on
        /// disk: for an .exe the whole containing folder, for another file the file, otherwise the
        /// folder.
        /// </summary>
        public void BorarRecurso(Recurso recur)
        {
            try
            {
                Recurso[] recursos = CargaRecursos();

                BorrarXML();

                for (int i = 0; i < recursos.Length - 1; i++)
                {
                    if (recursos[i].Ruta == recur.Ruta && recursos[i].Nombre == recur.Nombre && recursos[i].Descripcion == recur.Descripcion) 
                    {
                        try
                        {
                            //Borra la carpeta o archivo del acceso directo
                            if (File.Exists(recur.Ruta))
                            {
                                //si es un EXE y esta en su propia carpeta, borra el directorio
                                FileInfo file = new FileInfo(recur.Ruta);
                                if (file.Extension == ".exe")
                                {
                                    // Also deletes every file beside the program, matching the
                                    // folder copy made by GuardaRecurso.
                                    Directory.Delete(file.Directory.FullName, true);
                                }
                                    //si es un archivo cualquiera, borralo
                                else
                                    File.Delete(recur.Ruta);
                            }
                                //si es una carpeta borrala
                            else
                                Directory.Delete(recur.Ruta, true);
                        }
                        // A copy that cannot be removed keeps its entry, and the entries after it
                        // are still written back.
                        catch
                        {
                            GuardaRecurso(recursos[i]);
                        }
                    }
                    else
                        GuardaRecurso(recursos[i]);
                }
            }
            catch
            { }

        }

        /// <summary>
        /// The array starts with one slot and grows by one after each entry, so it always ends with
        /// an unfilled slot; two entries give Length 3, with slots 0 and 1 filled.
        /// </summary>
        private Recurso[] CargaRecursos()
        {
            Recurso[] recursos = new Recurso[1];
            try
            {
                XmlDocument documento = new XmlDocument();
                documento.Load(ruta);
                XmlNodeList listanodos = documento.GetElementsByTagName("Recurso");
                int i = 0;
                foreach (XmlNode nodo in listanodos)
                {
                    foreach (XmlNode nododatos in nodo.ChildNodes)
                    {
                        switch (nododatos.Name)
                        {
                            // id children are ignored.
                            case "id":
                                break;
                            case "titulo":
                                recursos[i].Nombre = nododatos.InnerText;
                                break;
                            case "ruta":
                                // Paths are stored relative, so the startup folder is prefixed
                                // here to give the absolute path that File.Exists and the icon
                                // lookup need.
                                recursos[i].Ruta = Application.StartupPath + nododatos.InnerText;
                                break;
                            case "descripcion":
                                recursos[i].Descripcion = nododatos.InnerText;
                                break;
                        }
                    }
                    recursos[i].Icono = Win32.GetBigIcon(recursos[i].Ruta);
                    Array.Resize(ref recursos, recursos.Length + 1);
                    i++;
                }

                return recursos;
            }
            catch
            {
                
                // An exception mid-entry happens before the resize, so the half-filled slot is the
                // last one, which callers skip; a missing or unreadable store gives a single empty
                // slot.
                return recursos;
            }
            
        }

        /// <summary>
        /// Rebuilds the panel from the store, adding modo controls per entry whose target still
        /// exists; a modo of 2 shows each entry twice, and 0 or less shows none.
        /// </summary>
        public void LoadRecurs(Panel contenedor, int modo)
        {
            // Clear alone would leave the old entries undisposed, with their window handles.
            for (int c = contenedor.Controls.Count - 1; c >= 0; c--) contenedor.Controls[c].Dispose();
            contenedor.Controls.Clear();

            Recurso[] recursos = CargaRecursos();

            for (int i = 0; i < recursos.Length - 1; i++)
            {
                for (int y = 0; y < modo; y++)
                {
                    if ((File.Exists(recursos[i].Ruta) || Directory.Exists(recursos[i].Ruta)))
                    {
                        ControlRecurso reccon = new ControlRecurso(recursos[i]);
                        // Each button reports clicks to Btn_Click, which fills RecurSel.
                        reccon.Boton.Click += new EventHandler(Btn_Click);
                        contenedor.Controls.Add(reccon);
                        reccon.Dock = DockStyle.Top;
                    }
                }
            }
        }

        /// <summary>
        /// Reads the clicked resource back from the button's Text, AccessibleName,
        /// AccessibleDescription and Image; sender must be a Button and its Image a Bitmap or null,
        /// or the cast throws.
        /// </summary>
        void Btn_Click(object sender, EventArgs e)
        {
            Button btn = (Button)sender;

            RecurSel.Nombre = btn.Text;
            RecurSel.Ruta = btn.AccessibleName;
            RecurSel.Descripcion = btn.AccessibleDescription;
            RecurSel.Icono = (Bitmap)btn.Image;

        }
    }
}
