using System;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using System.Drawing;

namespace Cubo
{
    class Notas
    {
        /// <summary>
        /// FileMode.Create does not create folders, so the system folder must already exist.
        /// </summary>
        string ruta =   Application.StartupPath+"\\Cubix\\system\\notas.cube";
        public Nota NotaSel= new Nota();
        Timer time = new Timer();
        int x = 0;
        public  Notas()
        {
            
             if( ! File.Exists(ruta))
             {
                 BorrarXML();

             }

          
        }
        public void GuardaNota(Nota nota)
        {
           try
             {
               

                XmlTextReader reader = new XmlTextReader(ruta);
                reader.DtdProcessing = DtdProcessing.Prohibit;
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;

                //Carga el doc desde el lector
                try { doc.Load(reader); }

                //Sierra el lector, tambien cuando la carga falla
                finally { reader.Close(); }
                XmlDocumentFragment elem = doc.CreateDocumentFragment();
                // Escaping keeps markup characters in the fields from breaking the fragment.
                elem.InnerXml = "<Nota><titulo>" + System.Security.SecurityElement.Escape(nota.Nombre) + "</titulo><fecha>" + System.Security.SecurityElement.Escape(nota.Fecha) + "</fecha><descripcion>" + System.Security.SecurityElement.Escape(nota.Descripcion) + "</descripcion></Nota>";

                //Obtiene el root del documento
                XmlNode root = doc.DocumentElement;

                //Inserta la nueva nota despues de la ultima nota en el doc
               root.InsertAfter(elem, root.LastChild);

                // The reader is closed before this so that the file can be written.
                doc.Save(ruta);
            }catch (Exception ex)
            {
                MessageBox.Show("No se pudo guardar la nota.\n\n" + ex.Message, "Aviso",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

        }
        /// <summary>
        /// Rewrites the whole file in the same order. A note matches only when all three fields are
        /// equal, so every duplicate is replaced.
        /// </summary>
        public void EditarNota(Nota oldnota, Nota newnota)
        { 
                      
            Nota[] notas = CargaNotas(true);
            if (notas == null) return;
            BorrarXML();
            
            for (int i = 0; i < notas.Length - 1; i++)
            {

                if (notas[i].Nombre == oldnota.Nombre && notas[i].Descripcion == oldnota.Descripcion && notas[i].Fecha == oldnota.Fecha)
                {
                    GuardaNota(newnota);

                
                }else{
                    
                    GuardaNota(notas[i]);
                
                }

            }
             

        }
        /// <summary>
        /// Resets the file to an empty NOTAS root, which GuardaNota needs as its DocumentElement.
        /// All notes are lost.
        /// </summary>
        public void BorrarXML()
        {
            File.Delete(ruta);

            FileStream fs = new FileStream(ruta, FileMode.Create, FileAccess.Write);

            StreamWriter m_streamWriter = new StreamWriter(fs);
            m_streamWriter.WriteLine("<NOTAS>");
            m_streamWriter.WriteLine("</NOTAS>");
            m_streamWriter.Close();
            fs.Close();

        }

        public void BorarNota(Nota nota)
        {
            Nota[] notas = CargaNotas(true);
            if (notas == null) return;
            BorrarXML();
            for (int i = 0; i < notas.Length - 1; i++)
            {

                // Keeps a note if any field differs; every exact duplicate is removed.
                if (notas[i].Fecha != nota.Fecha || notas[i].Nombre != nota.Nombre || notas[i].Descripcion != nota.Descripcion)
           
                     GuardaNota(notas[i]);

            }

        }

         /// <summary>
         /// The array grows by one after each note, so it always holds one slot more than the notes
         /// read; three notes give Length 4, and callers stop at Length - 1. On any load error the
         /// slots filled so far are returned, unless avisar is set: EditarNota and BorarNota rewrite
         /// the file from this list, so for them the error is shown and null is returned, and
         /// nothing is wiped.
         /// </summary>
         Nota[] CargaNotas(bool avisar = false)
        {
            Nota[] notas = new Nota[1];

            try
            {
                //Instanciar la clase Documento XML
                XmlDocument xDoc = new XmlDocument();
                xDoc.XmlResolver = null;

                //Cargar el documento XML en el disco
                xDoc.Load(ruta);


                //Instanciar un objeto de tipo XMLNodeList que contendrá la lista de nodos
                XmlNodeList nodos;

                //Cargar la lista de objetos
                nodos = xDoc.GetElementsByTagName("Nota");
                int cont = 0;

                //Recorrer cada nodo del documento y añadirlo a la lista
                foreach (XmlNode nodo in nodos)
                {

                    foreach (XmlNode n in nodo.ChildNodes)
                    {
                        switch (n.Name)
                        {

                           
                            case "titulo":
                                notas[cont].Nombre = n.InnerText;
                                break;

                            case "fecha":
                                notas[cont].Fecha = n.InnerText;
                                break;

                            case "descripcion":
                                notas[cont].Descripcion = n.InnerText;
                                break;
                        }
                    }
                   
                        Array.Resize(ref notas, notas.Length + 1);
                        cont++;

                }
                return notas;
            }
            catch (Exception ex)
            {
                if (!avisar) return notas;
                MessageBox.Show("No se pudieron leer las notas.\n\n" + ex.Message, "Aviso",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return null;
            }
               
        }
        
        public void LoadNotes(Panel contenedor, int modo)
        {
            // Clear alone would leave the old entries undisposed, with their window handles.
            for (int c = contenedor.Controls.Count - 1; c >= 0; c--) contenedor.Controls[c].Dispose();
            contenedor.Controls.Clear();
            Nota[] notas = CargaNotas();

             for (int i = 0; i < notas.Length - 1; i++)
             {
                 for (int k = 0; k < modo; k++)
                    {
                        ControlNotas CN = new ControlNotas();
                        CN.Boton.Click += new EventHandler(Btn_Click);
                        contenedor.Controls.Add(CN);
                        CN.Boton.Name = notas[i].Nombre;
                        CN.Boton.Text = notas[i].Nombre;
                        CN.Boton.AccessibleName = notas[i].Fecha;
                        CN.Boton.AccessibleDescription = notas[i].Descripcion;
                        CN.Fecha.Text = notas[i].Fecha;
                        CN.Descripcion.Text = notas[i].Descripcion;
                        CN.Dock = DockStyle.Top;
                    }
             
             }
              
             
           
        }

        void Btn_Click(object sender, EventArgs e)
        {
            Button boton = (Button)sender;
            NotaSel.Nombre = boton.Text;
            NotaSel.Fecha = boton.AccessibleName;
            NotaSel.Descripcion = boton.AccessibleDescription;
            NotaSel.Icono =(Bitmap)boton.Image;
           
        }

        public void AvisaNota()
        {
            // The handler is detached first, so a second call does not attach it twice.
            time.Tick -= new EventHandler(Time_tick);
            time.Tick +=new EventHandler(Time_tick);
            time.Interval = 10000;
            time.Start();
            
        
        }

        public event EventHandler Foco;
        /// <summary>
        /// Each tick checks only note x, so notes are checked one at a time, 10 s apart. A reminder
        /// shows when the date falls between today at midnight and tomorrow at midnight, both ends
        /// included.
        /// </summary>
        void Time_tick(object sender, EventArgs e)
        {

            Nota[] notas = CargaNotas();
            // A note deleted while the timer runs can leave x past the spare slot.
            if (x > notas.Length - 1) x = notas.Length - 1;

            if (Convert.ToDateTime(notas[x].Fecha) >= DateTime.Today && Convert.ToDateTime(notas[x].Fecha) <= DateTime.Today.AddDays(+1))
            {
                Avisos av = new Avisos(notas[x]);
                
                av.Show();
                // Foco is raised with no null check, so a handler must be attached before
                // AvisaNota runs.
                Foco(sender, e);
               
            }

            // Stops once x has reached the trailing spare slot; x goes back to 0, so a later start
            // checks every note again.
            if (x == notas.Length - 1) { time.Stop(); x = 0; }
            else x++;
        }
    }
}
