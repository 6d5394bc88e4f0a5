-- TPV.accdb (a SQLite file here): the main database. Dates are stored as text 'yyyy-MM-dd HH:mm:ss'.
CREATE TABLE Configuracion (Mostrar_Decimales INTEGER);
INSERT INTO Configuracion VALUES (2);

-- Payment group of this terminal and its colours (ARGB integers)
CREATE TABLE Config_Info_conex_A1B2C3D4BFEBFBFF000906EA (Nombre_Grupo_Pagos_Tarjeta TEXT, ColorLetra INTEGER, ColorFoco INTEGER, ColorTextBox INTEGER, ColorPadre INTEGER);
INSERT INTO Config_Info_conex_A1B2C3D4BFEBFBFF000906EA VALUES ('1', -14803426, -64, -1, -8932591);

CREATE TABLE Config_Info_conex (fechacc TEXT, ultima_fecha TEXT);
INSERT INTO Config_Info_conex VALUES (NULL, NULL);

CREATE TABLE Caja_Cierre_dia (Codigo INTEGER, Fecha DATETIME, Hora DATETIME, Empleado INTEGER, Cantidad REAL, Total REAL, Grupo_Pagos_Tarjeta INTEGER);

CREATE TABLE vConsolidadoCargoTarjeta1 (FechaHora DATETIME, Modo_Antiguo TEXT, DtntoTarj REAL, total REAL);
CREATE TABLE Pagos_Recibos_1 (Fecha DATETIME, Total REAL);

-- Euro notes and coins for the count
CREATE TABLE TiposCC_Aux_cc (valor REAL);
INSERT INTO TiposCC_Aux_cc VALUES (500), (200), (100), (50), (20), (10), (5), (2), (1), (0.5), (0.2), (0.1), (0.05), (0.02), (0.01);
CREATE VIEW Tipos_CC AS SELECT valor AS Nombre, valor FROM TiposCC_Aux_cc;

CREATE TABLE Caja_Observaciones_CC_Det (Codigo INTEGER, Cierre INTEGER, Estado INTEGER, Fecha DATETIME, Observacion TEXT, Linea INTEGER);
-- The close codes: MAX(Codigo) + 1 numbers each new close
CREATE VIEW Caja_Observaciones_CC AS SELECT Codigo FROM Caja_Cierre_dia WHERE Codigo IS NOT NULL;

-- What the close links with its number (Cierre_General). Sales are positive amounts and refunds
-- negative; Tipo: E cash, T card, O other methods, V vouchers; in _caja: R withdrawal, P payment
CREATE TABLE Caja_Cierre_dia_cc (Fecha DATETIME, Grupo_Pagos_Tarjeta INTEGER, Cierre_General INTEGER, Terminal INTEGER, Forma_Pago TEXT, Tipo TEXT, Importe REAL);
CREATE TABLE Caja_Cierre_dia_caja (Fecha DATETIME, Grupo_Pagos_Tarjeta INTEGER, Cierre_General INTEGER, Terminal INTEGER, Tipo TEXT, Importe REAL);
CREATE TABLE Caja_Cierre_dia_tarjetas (Fecha DATETIME, Grupo_Pagos_Tarjeta INTEGER, Cierre_General INTEGER, Forma_Pago TEXT, Importe REAL);
CREATE TABLE Caja_Cierre_dia_e_recuento (Fecha DATETIME, Grupo_Pagos_Tarjeta INTEGER, Cierre_General INTEGER, Terminal INTEGER, Tipo TEXT, Importe REAL);
CREATE TABLE Caja_Cierre_dia_e_commerce (FechaHora DATETIME, Grupo_Pagos INTEGER, Cierre_General INTEGER, Importe REAL);

CREATE TABLE Empleados (cod INTEGER, nombre TEXT, apellido TEXT, foto_path TEXT, idPermiso INTEGER, pin TEXT, codColor INTEGER, mostrarEnEmpleados INTEGER, mostrarEmpleados INTEGER, ocultos INTEGER, pos INTEGER, minimo INTEGER, id_cliente INTEGER, Tienda INTEGER);
INSERT INTO Empleados VALUES (1, 'Ana', 'García', NULL, 1, NULL, NULL, 1, 1, 0, 1, 0, 0, 0);
INSERT INTO Empleados VALUES (2, 'Luis', 'Martín', NULL, 1, '1234', NULL, 1, 1, 0, 2, 0, 0, 0);
INSERT INTO Empleados VALUES (3, 'Marta', 'López', NULL, 2, '5678', NULL, 1, 1, 0, 3, 0, 0, 0);

CREATE TABLE titulos (nombre TEXT);
INSERT INTO titulos VALUES ('Seleccione empleado');

CREATE TABLE permisosSecciones (id_seccion INTEGER, nombre TEXT);
INSERT INTO permisosSecciones VALUES (1, 'Cierre de caja');

-- Ticket de cierre (Listado)
-- Datos del negocio: valor = nombre, valor_aux = NIF
CREATE TABLE Caja_Actualizado (ID INTEGER, valor TEXT, valor_aux TEXT);
INSERT INTO Caja_Actualizado VALUES (1, 'Comercio de Ejemplo S.L.', 'B00000000');
-- Licencia del terminal (disco y procesador): valor_aux = impresora, valor_aux1 = ancho del ticket,
-- valor_aux2 = secuencia de corte, valor_aux3 = nombre del negocio en documentos, valor_aux4 = imagen
CREATE TABLE Licencia_Actualizado (id_licencia INTEGER, disco_proc TEXT, Grupo_Pagos_Tarjeta INTEGER, valor_aux TEXT, valor_aux1 INTEGER, valor_aux2 TEXT, valor_aux3 TEXT, valor_aux4 TEXT);
INSERT INTO Licencia_Actualizado VALUES (1, 'A1B2C3D4BFEBFBFF000906EA', 1, '/tmp/impresora_ticket.prn', 40, '27 105', 'Comercio de Ejemplo', NULL);
CREATE TABLE reglas (id INTEGER, descripcion TEXT, fecha_modificado DATETIME, valor REAL);
