-- The cash register's own database (UtilidadesNet.cls_Utilidades): the tables that frmPermisosCaja
-- names, in SQLite, and the row that its UPDATE changes.
-- README: sqlite3 src/bin/Debug/net48/caja.db < src/Caja.sql

-- frmPermisosCaja, with the table names of Configuracion.CapaNegocio
CREATE TABLE DutyP (id_empleado INTEGER, estado_salon INTEGER);
CREATE TABLE onoff_funciones_empresa_calculado (id_control TEXT, id_empleado INTEGER, estado_salon INTEGER, valor TEXT);
CREATE TABLE pwd_empleados_entrar (bt_activado INTEGER);
CREATE TABLE confirmar_reserva (bt_activado INTEGER);
CREATE TABLE corte_programa (bt_activado INTEGER);
CREATE TABLE confirmacion_reserva_correo (bt_activado INTEGER);
CREATE TABLE temp_onoff_comensales_calculado (bt_activado INTEGER);
CREATE TABLE temp_onoff_ventas_sinstock (bt_activado INTEGER);
CREATE TABLE propiedades_control (id_propiedad_control TEXT, valor TEXT, id_control INTEGER);
CREATE TABLE configuracion (num_modo_permisos_caja INTEGER, num_modo_preticket_caja INTEGER, num_modo_cocina_caja INTEGER, num_modo_barra_caja INTEGER);

INSERT INTO configuracion (num_modo_permisos_caja, num_modo_preticket_caja, num_modo_cocina_caja, num_modo_barra_caja) VALUES (1, 1, 1, 1);
