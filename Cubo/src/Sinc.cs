namespace Cubo
{
    /// <summary>
    /// Datos de una sincronizacion: nombre, carpeta del PC, carpeta del USB y modo
    /// ("Actualizar", "USB -> PC", "PC -> USB" o "Manual").
    /// Un Nombre null indica que no hay ninguna sincronizacion seleccionada.
    /// </summary>
    public struct Sinc
    {
        public string Nombre;
        public string RutaPC;
        public string RutaUSB;
        public string Modo;
    }
}
