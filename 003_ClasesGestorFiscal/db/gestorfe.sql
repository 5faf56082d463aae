-- Schema for the tables and columns used by the SQL in 003_ClasesGestorFiscal/src, plus the
-- least seed data the main program needs to start. Meant for a freshly created, empty database:
-- plain CREATE TABLE, so running it a second time on the same database stops at the first table.
--
-- Types follow how the classes write and read the values: ids and point-of-sale numbers are
-- integers; amounts, quantities and percentages are double precision (the queries cast with
-- ::double precision and compare item VAT rates with alicuotas_iva); dates written as quoted
-- 'yyyy-MM-dd HH:mm:ss' text are timestamp; flags compared with True / 'true' are boolean; text
-- that COALESCE(..., '') wraps is varchar. Tables whose rows the classes insert without an id
-- get a serial id; tables whose next id the program takes as MAX(id) + 1 get an integer primary key.

-- Points of sale and system configuration

CREATE TABLE sucursales (
  id_sucursal integer PRIMARY KEY,
  nro_sucursal integer,
  es_fiscal boolean,
  es_factura_electronica boolean,
  obs_sucursal varchar(255)
);

CREATE TABLE configuracion_sistema (
  id_configuracion_sistema integer PRIMARY KEY,
  nro_suc_factura integer,
  nro_suc_remito integer,
  nro_suc_pago integer,
  nro_suc_recibo integer,
  diferencia_valida double precision,
  cant_copias_factura integer,
  cant_copias_remito integer,
  cant_copias_pago integer,
  cant_copias_recibo integer,
  espacio_comprobante_venta_a integer,
  espacio_comprobante_venta_b integer,
  imprime_membrete_en_reportes boolean,
  servidor_smtp varchar(255),
  autentificacion_requerida_smtp boolean,
  nombre_cuenta_smtp varchar(255),
  contrasena_smtp varchar(255),
  cuenta_correo varchar(255),
  razon_social varchar(255),
  obs_presupuesto text,
  frecuencia_actualizacion_tareas integer,
  cuit_empresa bigint,
  cbu_fce varchar(22)
);

-- Access tickets: times are kept as the text the program hands in, and read back with CDate.
CREATE TABLE tickets_de_acceso_afip (
  id_ticket_de_acceso_afip serial PRIMARY KEY,
  token text,
  sign text,
  nro_punto_venta integer,
  servicio varchar(100),
  uniqueid varchar(50),
  generationtime varchar(50),
  expirationtime varchar(50)
);

-- Lookups

CREATE TABLE tipos_iva (
  id_tipo_iva integer PRIMARY KEY,
  requiere_cuit boolean,
  nro_tipo_impresora_fiscal varchar(10),
  letra_comprobante_venta varchar(1)
);

CREATE TABLE tipos_documentos (
  id_tipo_documento integer PRIMARY KEY,
  cod_tipo_documento integer
);

CREATE TABLE clientes (
  id_cliente integer PRIMARY KEY,
  raz_soc_cliente varchar(255),
  nom_fan_cliente varchar(255),
  doc_cliente varchar(20),
  calle_cliente varchar(255),
  nro_casa_cliente varchar(20),
  piso_cliente varchar(20),
  dpto_cliente varchar(20),
  barrio_cliente varchar(255),
  cp_cliente varchar(20),
  loc_cliente varchar(255),
  tel_cliente varchar(100),
  fk_id_tipo_documento integer,
  fk_id_tipo_iva integer
);

CREATE TABLE condiciones_venta (
  id_condicion_venta integer PRIMARY KEY,
  des_condicion_venta varchar(255),
  ctacte boolean
);

CREATE TABLE tipos_comprobantes_ventas (
  id_tipo_comprobante_venta integer PRIMARY KEY,
  des_tipo_comprobante_venta varchar(255),
  stock boolean,
  en_cuenta_corriente_suma boolean,
  nro_comprobante_citiventas integer,
  letra varchar(1),
  es_nc boolean,
  es_fce boolean,
  es_nd boolean,
  es_ctacte boolean
);

CREATE TABLE conceptos_incluidos (
  id_concepto_incluido integer PRIMARY KEY,
  des_concepto_incluido varchar(255),
  cod_concepto_incluido integer
);

CREATE TABLE alicuotas_iva (
  cod_alicuota_iva integer,
  imp_alicuota_iva double precision
);

CREATE TABLE tributos_tipos (
  id_tributo_tipo integer PRIMARY KEY,
  cod_tributo_tipo integer,
  des_tributo_tipo varchar(255)
);

CREATE TABLE tributos (
  id_tributo integer PRIMARY KEY,
  des_tributo varchar(255),
  fk_id_tributo_tipo integer
);

CREATE TABLE cuentas_imputacion_items_ventas (
  id_cuenta_imputacion_item_venta integer PRIMARY KEY,
  des_cuenta_imputacion_item_venta varchar(255)
);

CREATE TABLE conceptos_ventas (
  id_concepto_venta integer PRIMARY KEY,
  des_concepto_venta varchar(255)
);

CREATE TABLE productos_rubros (
  id_producto_rubro integer PRIMARY KEY,
  des_producto_rubro varchar(255)
);

CREATE TABLE productos_marcas (
  id_producto_marca integer PRIMARY KEY,
  des_producto_marca varchar(255)
);

CREATE TABLE productos_unidades_de_medidas (
  id_producto_unidad_de_medida integer PRIMARY KEY,
  cod_producto_unidad_de_medida varchar(10)
);

CREATE TABLE productos (
  id_producto integer PRIMARY KEY,
  cod_producto varchar(50),
  des_producto varchar(255),
  pre_producto varchar(255),
  nomenclatura_ncm varchar(50),
  fk_id_producto_rubro integer,
  fk_id_producto_marca integer,
  fk_id_producto_unidad_de_medida integer
);

CREATE TABLE monedas (
  id_moneda integer PRIMARY KEY,
  des_moneda varchar(255)
);

CREATE TABLE operarios (
  id_operario integer PRIMARY KEY,
  des_operario varchar(255)
);

CREATE TABLE tipos_recibos (
  id_tipo_recibo integer PRIMARY KEY,
  des_tipo_recibo varchar(255)
);

CREATE TABLE tipos_comprobantes_retenciones (
  id_tipo_comprobante_retencion integer PRIMARY KEY,
  des_tipo_comprobante_retencion varchar(255)
);

CREATE TABLE bancos (
  id_banco integer PRIMARY KEY,
  des_banco varchar(255)
);

CREATE TABLE cuentas_bancarias (
  id_cuenta_bancaria integer PRIMARY KEY,
  nro_cuenta_bancaria varchar(50),
  tipo_cuenta_bancaria varchar(50),
  fk_id_banco integer
);

CREATE TABLE tarjetas_credito (
  id_tarjeta_credito integer PRIMARY KEY,
  des_tarjeta_credito varchar(255)
);

-- Sale invoices

CREATE TABLE comprobantes_ventas (
  id_comprobante_venta integer PRIMARY KEY,
  fec_comprobante_venta timestamp,
  fec_venc_comprobante_venta timestamp,
  fec_contab_comprobante_venta timestamp,
  nro_suc_comprobante_venta integer,
  nro_comprobante_venta integer,
  estado_comprobante_venta varchar(20),
  nro_remito_comprobante_venta varchar(50),
  obs_comprobante_venta text,
  porc_desc_comprobante_venta double precision,
  fk_id_tipo_comprobante_venta integer,
  fk_id_cliente integer,
  fk_id_condicion_venta integer
);

-- fec_pago is text: the class trims it as read. es_comprobante_rechazado and tipo_fce are the
-- codes sent as they are stored.
CREATE TABLE comprobantes_ventas_electronicos (
  fk_id_comprobante_venta integer,
  cae varchar(20),
  fec_cae date,
  error text,
  fec_servicio_desde date,
  fec_servicio_hasta date,
  fec_pago varchar(20),
  es_comprobante_rechazado varchar(1),
  tipo_fce varchar(10),
  fk_id_concepto_incluido integer
);

-- fk_id_tributo is 0 for an item that carries no tribute; the class inserts items without it.
CREATE TABLE items_comprobantes_ventas (
  id_item_comprobante_venta serial PRIMARY KEY,
  can_item_comprobante_venta double precision,
  porc_iva_item_comprobante_venta double precision,
  imp_neto_item_comprobante_venta double precision,
  imp_int_item_comprobante_venta double precision,
  porc_desc_item_comprobante_venta double precision,
  fk_id_comprobante_venta integer,
  fk_id_cuenta_imputacion_item_venta integer,
  fk_id_tributo integer DEFAULT 0
);

CREATE TABLE conceptos_x_items_comprobantes_ventas (
  fk_id_item_comprobante_venta integer,
  fk_id_concepto_venta integer
);

CREATE TABLE productos_x_items_comprobantes_ventas (
  fk_id_item_comprobante_venta integer,
  fk_id_producto integer
);

CREATE TABLE percepciones_x_comprobantes_ventas (
  fk_id_comprobante_venta integer,
  imp_percepcion double precision
);

CREATE TABLE comprobantes_ventas_relacionados (
  id_comprobante_venta_relacionado integer PRIMARY KEY,
  fk_id_comprobante_venta integer,
  fk_id_comprobante_relacionado integer
);

CREATE TABLE notas_creditos_ventas (
  id_nota_credito_venta serial PRIMARY KEY,
  fk_id_comprobante_venta integer,
  fk_id_comprobante_nota_credito_venta integer
);

CREATE TABLE notas_debitos_ventas_mipymes (
  fk_id_comprobante_venta integer,
  fk_id_comprobante_nota_debito_venta integer
);

-- Delivery notes

CREATE TABLE remitos_ventas (
  id_remito_venta integer PRIMARY KEY,
  fec_remito_venta timestamp,
  nro_suc_remito_venta integer,
  nro_remito_venta integer,
  estado_remito_venta varchar(20),
  obs_remito_venta text,
  fk_id_cliente integer
);

CREATE TABLE items_remitos_ventas (
  id_item_remito_venta serial PRIMARY KEY,
  can_item_remito_venta double precision,
  fk_id_remito_venta integer
);

CREATE TABLE conceptos_x_items_remitos_ventas (
  fk_id_item_remito_venta integer,
  fk_id_concepto_venta integer
);

CREATE TABLE productos_x_items_remitos_ventas (
  fk_id_item_remito_venta integer,
  fk_id_producto integer
);

-- Receipts and their means of payment

CREATE TABLE recibos (
  id_recibo integer PRIMARY KEY,
  fec_recibo timestamp,
  nro_suc_recibo integer,
  nro_recibo integer,
  comisiona_recibo boolean,
  obs_recibo text,
  fk_id_cliente integer,
  fk_id_tipo_recibo integer,
  fk_id_operario integer
);

CREATE TABLE efectivo_medio_de_pago (
  id_efectivo_medio_de_pago serial PRIMARY KEY,
  imp_efectivo_medio_de_pago double precision,
  imp_equivalente_peso double precision,
  fk_id_moneda integer
);

CREATE TABLE efectivo_medio_de_pago_en_recibos (
  id_efectivo_medio_de_pago_en_recibo integer PRIMARY KEY,
  fk_id_recibo integer,
  fk_id_caja integer,
  fk_id_efectivo_medio_de_pago integer
);

CREATE TABLE otro_medio_de_pago (
  id_otro_medio_de_pago serial PRIMARY KEY,
  des_otro_medio_de_pago varchar(255),
  imp_otro_medio_de_pago double precision
);

CREATE TABLE otro_medio_de_pago_en_recibos (
  id_otro_medio_de_pago_en_recibo integer PRIMARY KEY,
  fk_id_recibo integer,
  fk_id_caja integer,
  fk_id_otro_medio_de_pago integer
);

CREATE TABLE cheques (
  id_cheque integer PRIMARY KEY,
  imp_cheque double precision,
  estado_cheque varchar(20)
);

CREATE TABLE cheques_en_recibos (
  id_cheque_en_recibo integer PRIMARY KEY,
  fk_id_recibo integer,
  fk_id_caja integer,
  fk_id_cheque integer
);

CREATE TABLE cheques_en_pagos (
  fk_id_cheque integer
);

CREATE TABLE cheques_a_cuentas_bancarias (
  fk_id_cheque integer
);

CREATE TABLE cheques_en_movimientos_fondos (
  fk_id_cheque integer
);

CREATE TABLE cheques_en_movimientos_caja (
  fk_id_cheque integer
);

CREATE TABLE comprobantes_retenciones (
  id_comprobante_retencion serial PRIMARY KEY,
  fec_comprobante_retencion timestamp,
  fec_contab_comprobante_retencion timestamp,
  nro_comprobante_retencion varchar(50),
  imp_comprobante_retencion double precision,
  fk_id_tipo_comprobante_retencion integer,
  fk_id_cliente integer
);

CREATE TABLE comprobantes_retenciones_en_recibos (
  id_comprobante_retencion_en_recibo integer PRIMARY KEY,
  fk_id_recibo integer,
  fk_id_caja integer,
  fk_id_comprobante_retencion integer
);

CREATE TABLE movimientos_cuentas_bancarias (
  id_movimiento_cuenta_bancaria serial PRIMARY KEY,
  nro_movimiento_cuenta_bancaria varchar(50),
  fec_movimiento_cuenta_bancaria timestamp,
  obs_movimiento_cuenta_bancaria text,
  imp_movimiento_cuenta_bancaria double precision,
  fk_id_cuenta_bancaria integer
);

CREATE TABLE movimientos_cuenta_bancaria_en_recibos (
  id_movimiento_cuenta_bancaria_en_recibo integer PRIMARY KEY,
  fk_id_recibo integer,
  fk_id_caja integer,
  fk_id_movimiento_cuenta_bancaria integer
);

CREATE TABLE movimientos_tarjeta_credito (
  id_movimiento_tarjeta_credito serial PRIMARY KEY,
  nro_movimiento_tarjeta_credito varchar(50),
  fec_movimiento_tarjeta_credito timestamp,
  fec_dep_movimiento_tarjeta_credito timestamp,
  obs_movimiento_tarjeta_credito text,
  estado_movimiento_tarjeta_credito varchar(20),
  imp_movimiento_tarjeta_credito double precision,
  fk_id_tarjeta_credito integer
);

CREATE TABLE movimientos_tarjeta_credito_en_recibos (
  id_movimiento_tarjeta_credito_en_recibo integer PRIMARY KEY,
  fk_id_recibo integer,
  fk_id_caja integer,
  fk_id_movimiento_tarjeta_credito integer
);

CREATE TABLE notas_creditos_ventas_en_recibos (
  id_nota_credito_venta_en_recibo integer PRIMARY KEY,
  fk_id_recibo integer,
  fk_id_caja integer,
  fk_id_comprobante_venta integer
);

-- Seed: the point of sale the program lists at start (electronic invoicing, number 1, the
-- default point of sale) and the single configuration row the settings are read from and that
-- actualizarConfiguracion_Sistema updates (id 1).

INSERT INTO sucursales (id_sucursal, nro_sucursal, es_fiscal, es_factura_electronica, obs_sucursal)
VALUES (1, 1, false, true, '');

INSERT INTO configuracion_sistema (id_configuracion_sistema, nro_suc_factura, nro_suc_remito,
  nro_suc_pago, nro_suc_recibo, diferencia_valida, cant_copias_factura, cant_copias_remito,
  cant_copias_pago, cant_copias_recibo, espacio_comprobante_venta_a, espacio_comprobante_venta_b,
  imprime_membrete_en_reportes, servidor_smtp, autentificacion_requerida_smtp, nombre_cuenta_smtp,
  contrasena_smtp, cuenta_correo, razon_social, obs_presupuesto, cuit_empresa, cbu_fce)
VALUES (1, 1, 1, 1, 1, 0, 1, 1, 1, 1, 0, 0, false, '', false, '', '', '', '', '', NULL, '');
