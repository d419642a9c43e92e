#!/usr/bin/env python3
"""Stand-in for the estimates web API that frmDownloadEstimados calls (the real one can't be had here).

A small HTTP server on 127.0.0.1 that keeps the estimates and their lines in a JSON data file and
answers the calls the form makes, relative to Variables.httpURL (My.Settings httpURL):
  GET  json_estimado.php                 -> array of Estimado {Id, IdCliente, Nombre, Fecha, IdVendedor,
                                            NombreVendedor, Total, IdRuta, Sit}
  GET  json_estimadodetalle.php?id=N     -> array of EstimadoDetalle {IdProducto, Detalle, Cantidad, Importe}
  GET  actualizar_estimados.php?Id=N     -> the Estimado, or {"Id": 0} when there is none with that Id
  PUT  actualizar_estimados.php          -> stores the body's Sit on the estimate with the body's Id
  POST actualizar_estimados.php          -> adds the body as a new estimate (no lines)

Data file: {"estimados": [{...Estimado..., "Lineas": [{...EstimadoDetalle...}]}]}; changes are written back.
Start: python3 stubs/EstimadosApi/estimados_api.py --port 14390 --data stubs/EstimadosApi/estimados.json
"""
import argparse
import json
import os
import threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlparse

CAMPOS = ["Id", "IdCliente", "Nombre", "Fecha", "IdVendedor", "NombreVendedor", "Total", "IdRuta", "Sit"]


class Almacen:
    def __init__(self, ruta):
        self.ruta = ruta
        self.candado = threading.Lock()
        with open(ruta, encoding="utf-8") as f:
            self.datos = json.load(f)

    def guardar(self):
        temporal = self.ruta + ".tmp"
        with open(temporal, "w", encoding="utf-8") as f:
            json.dump(self.datos, f, ensure_ascii=False, indent=2)
        os.replace(temporal, self.ruta)

    def buscar(self, id_estimado):
        for estimado in self.datos["estimados"]:
            if estimado["Id"] == id_estimado:
                return estimado
        return None


def cabecera(estimado):
    return {campo: estimado.get(campo) for campo in CAMPOS}


class Manejador(BaseHTTPRequestHandler):
    almacen = None

    def responder(self, codigo, cuerpo):
        datos = json.dumps(cuerpo, ensure_ascii=False).encode("utf-8")
        self.send_response(codigo)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(datos)))
        self.end_headers()
        self.wfile.write(datos)

    def id_de(self, consulta, nombre):
        try:
            return int(consulta.get(nombre, [""])[0])
        except ValueError:
            return None

    def do_GET(self):
        url = urlparse(self.path)
        pagina = url.path.rsplit("/", 1)[-1]
        consulta = parse_qs(url.query)
        with self.almacen.candado:
            if pagina == "json_estimado.php":
                self.responder(200, [cabecera(e) for e in self.almacen.datos["estimados"]])
            elif pagina == "json_estimadodetalle.php":
                estimado = self.almacen.buscar(self.id_de(consulta, "id"))
                self.responder(200, estimado.get("Lineas", []) if estimado else [])
            elif pagina == "actualizar_estimados.php":
                estimado = self.almacen.buscar(self.id_de(consulta, "Id"))
                self.responder(200, cabecera(estimado) if estimado else {"Id": 0})
            else:
                self.responder(404, {"error": "no existe " + url.path})

    def leer_cuerpo(self):
        largo = int(self.headers.get("Content-Length") or 0)
        return json.loads(self.rfile.read(largo).decode("utf-8"))

    def do_PUT(self):
        if not self.path.split("?")[0].endswith("/actualizar_estimados.php"):
            return self.responder(404, {"error": "no existe " + self.path})
        cuerpo = self.leer_cuerpo()
        with self.almacen.candado:
            estimado = self.almacen.buscar(cuerpo.get("Id"))
            if estimado is None:
                return self.responder(404, {"error": "estimado %s no existe" % cuerpo.get("Id")})
            estimado["Sit"] = cuerpo["Sit"]
            self.almacen.guardar()
            self.responder(200, cabecera(estimado))

    def do_POST(self):
        if not self.path.split("?")[0].endswith("/actualizar_estimados.php"):
            return self.responder(404, {"error": "no existe " + self.path})
        cuerpo = self.leer_cuerpo()
        with self.almacen.candado:
            if self.almacen.buscar(cuerpo.get("Id")) is not None:
                return self.responder(409, {"error": "estimado %s ya existe" % cuerpo.get("Id")})
            estimado = dict(cabecera(cuerpo), Lineas=[])
            self.almacen.datos["estimados"].append(estimado)
            self.almacen.guardar()
            self.responder(201, cabecera(estimado))


def main():
    argumentos = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    argumentos.add_argument("--port", type=int, required=True)
    argumentos.add_argument("--data", required=True, help="JSON data file, rewritten on changes")
    opciones = argumentos.parse_args()
    Manejador.almacen = Almacen(opciones.data)
    servidor = ThreadingHTTPServer(("127.0.0.1", opciones.port), Manejador)
    print("EstimadosApi escuchando en http://127.0.0.1:%d/" % servidor.server_port, flush=True)
    servidor.serve_forever()


if __name__ == "__main__":
    main()
