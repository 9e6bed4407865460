-- The tables and columns that the administration screen's SQL names, in SQLite, and the rows that
-- its UPDATE statements change; the cash register's own database is Caja.sql.
-- README: sqlite3 src/bin/Debug/net48/permisos.db < src/Permisos.sql

-- frmPermisosAdministracion
CREATE TABLE permisosEmpleados (tipoPermiso TEXT, activado TEXT, opcional TEXT);
CREATE TABLE permisos (tipoPermiso TEXT, activado TEXT);
CREATE TABLE Parametros_Configuracion (Parametro TEXT, Valor INTEGER, codigoEmpresa TEXT);
CREATE TABLE Pwd_UsuarioEntrarSalir (Entrar INTEGER);
CREATE TABLE Correos_Servicio_Config (Gratis INTEGER, FechaFin TEXT, NoBorrar INTEGER);
CREATE TABLE DirectorPtoVenta (Estado TEXT, EstadoVisor TEXT);
CREATE TABLE CTSL (PtoVenta TEXT, Valor INTEGER);
CREATE TABLE Configuracion (claveConfiguracion INTEGER);
CREATE TABLE TblInformes (Concepto TEXT);
CREATE TABLE Tickets (Habitual INTEGER);
CREATE TABLE PreTickets (Habitual INTEGER);

-- The numbered texts (Configuracion.Idioma) and the screens' translated texts (UtilidadesNet.IdiomasNet)
CREATE TABLE Traducciones (numero INTEGER, texto TEXT);
CREATE TABLE Traducciones_Formularios (formulario TEXT, control TEXT, texto TEXT);

INSERT INTO Parametros_Configuracion (Parametro, Valor) VALUES
    ('Pedir_Empleado_Entrar_Salir', 0), ('Pedir_Contraseña_Entrar_Salir', 0), ('Pedir_Contraseña_Venta', 0),
    ('Pedir_Contraseña_Permiso_Gerencia', 0), ('Pedir_Empleado_Caja_Cambio_PVP', 0), ('Cierre_Caja', 0),
    ('Cierre_Caja_Parcial_Ciego', 0), ('Email_Cierre_Automatico', 0), ('Pedir_Pwd_Confirmar_Reserva', 0),
    ('Activar_Propinas', 0), ('Pedir_Jornada_Inactividad', 0), ('Tiempo_Inactividad', 0),
    ('Vuelve_A_Seleccion', 0), ('Cierre_Apertura_Sesiones', 0), ('Precio_Salon', 0), ('Precio_Salon_Restaurante', 0),
    ('Precio_Terminal', 0), ('Precio_Terminal_Tipo_Venta', 0), ('Precio_Antes_De_Cobrar', 0), ('Pedir_Clave_Precio', 0),
    ('Clave_Precio', 0), ('Empleados_Enviar_Cocina', 0), ('Empleados_Rest_Enviar_Cocina', 0), ('Despues_Imprimir', 0),
    ('Despues_Tienda', 0), ('Display_Cocina_Limite', 0);
INSERT INTO permisos (tipoPermiso, activado) VALUES ('ADMINISTRACION_USA_IMPRESION_COCINA', '1');
INSERT INTO Tickets (Habitual) VALUES (1);
INSERT INTO PreTickets (Habitual) VALUES (1);
